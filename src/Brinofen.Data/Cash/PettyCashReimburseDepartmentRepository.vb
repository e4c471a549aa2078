Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Cash

Namespace Global.Brinofen.Data.Cash

    Partial Public Class PettyCashReimburseDepartmentRepository
        Implements Brinofen.Data.Cash.Interfaces.IPettyCashReimburseDepartmentRepository

        Public Function GetAllPettyCashReimburseDepartments() As IList(Of PettyCashReimburseDepartment) Implements Brinofen.Data.Cash.Interfaces.IPettyCashReimburseDepartmentRepository.GetAllPettyCashReimburseDepartments
            Using reader As IDataReader = DataUtility.ExecuteReader("PettyCashReimburseDepartment_GetAllPettyCashReimburseDepartments", New SqlParameter() {})
                Return RepositoryMapper.ReadList(Of List(Of PettyCashReimburseDepartment))(reader)
            End Using
        End Function
    End Class

End Namespace
