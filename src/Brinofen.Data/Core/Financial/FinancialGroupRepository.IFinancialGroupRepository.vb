Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects.CashManagement

Namespace Global.Brinofen.Data.Core.Financial

    Partial Public Class FinancialGroupRepository
        Implements Brinofen.Data.Core.Interfaces.Financial.IFinancialGroupRepository

        Public Function ListCreditTipsFinancialTypeMember() As IList(Of FinancialTypeMember) Implements Brinofen.Data.Core.Interfaces.Financial.IFinancialGroupRepository.ListCreditTipsFinancialTypeMember
            Using reader As IDataReader = DataUtility.ExecuteReader("FinancialGroup_ListCreditTipsFinancialTypeMember", New SqlParameter() {})
                Return RepositoryMapper.ReadList(Of List(Of FinancialTypeMember))(reader)
            End Using
        End Function
    End Class

End Namespace
