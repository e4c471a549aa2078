Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects.CashManagement
Imports Brinofen.Data.Core.Interfaces.Financial

Namespace Global.Brinofen.Data.Core.Financial

    Partial Public Class FinancialGroupRepository
        Implements IFinancialGroupRepository

        Public Function ListCreditTipsFinancialTypeMember() As IList(Of FinancialTypeMember) Implements IFinancialGroupRepository.ListCreditTipsFinancialTypeMember
            ' The procedure takes no inputs, so an empty SqlParameter array is passed rather than
            ' Nothing.
            Using reader As IDataReader = DataUtility.ExecuteReader("FinancialGroup_ListCreditTipsFinancialTypeMember", New SqlParameter() {})
                ' ReadList builds a List(Of FinancialTypeMember), which is returned through the
                ' IList interface; the reader is disposed once the list is built.
                Return RepositoryMapper.ReadList(Of List(Of FinancialTypeMember))(reader)
            End Using
        End Function
    End Class

End Namespace
