Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class ExportLog


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
        End Sub

    End Class

End Namespace
