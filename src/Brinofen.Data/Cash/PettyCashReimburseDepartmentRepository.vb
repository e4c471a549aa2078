Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Cash
Imports Brinofen.Data.Cash.Interfaces

Namespace Global.Brinofen.Data.Cash

    Partial Public Class PettyCashReimburseDepartmentRepository
        Implements IPettyCashReimburseDepartmentRepository

        Public Function GetAllPettyCashReimburseDepartments() As IList(Of PettyCashReimburseDepartment) Implements IPettyCashReimburseDepartmentRepository.GetAllPettyCashReimburseDepartments
            ' An empty SqlParameter array is passed because the procedure is called without
            ' arguments.
            Using reader As IDataReader = DataUtility.ExecuteReader("PettyCashReimburseDepartment_GetAllPettyCashReimburseDepartments", New SqlParameter() {})
                ' Return inside Using evaluates ReadList before the reader is disposed, so the
                ' list must be fully built from the reader here; a lazily read result would meet a
                ' closed reader.
                Return RepositoryMapper.ReadList(Of List(Of PettyCashReimburseDepartment))(reader)
            End Using
        End Function
    End Class

End Namespace
