Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects.CashManagement

Namespace Global.Brinofen.Data.Core.Interfaces.Financial

    Public Interface IFinancialGroupRepository
        ''' <summary>
        ''' Lists the credit tips FinancialTypeMember entries; it takes no filter argument at all.
        ''' </summary>
        Function ListCreditTipsFinancialTypeMember() As IList(Of FinancialTypeMember)
    End Interface

End Namespace
