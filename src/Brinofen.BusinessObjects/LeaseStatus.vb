Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class LeaseStatus


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

End Namespace
