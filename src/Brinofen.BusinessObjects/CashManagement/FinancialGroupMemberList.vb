Namespace Global.Brinofen.BusinessObjects.CashManagement

    Public Class FinancialGroupMemberList
        Inherits DataTable


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            Load(reader)
        End Sub

    End Class

End Namespace
