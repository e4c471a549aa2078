Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.Reporting

    Public Class DailyReconciliationRS_Trans


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
        End Sub

    End Class

End Namespace
