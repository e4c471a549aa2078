Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class GLAccount


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
        End Sub

    End Class

End Namespace
