Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Cash

Namespace Global.Brinofen.Data.Cash.Interfaces

    ''' <summary>
    ''' Implemented by PettyCashReimburseDepartmentRepository, which builds the list with
    ''' RepositoryMapper.ReadList over a data reader.
    ''' </summary>
    Public Interface IPettyCashReimburseDepartmentRepository
        Function GetAllPettyCashReimburseDepartments() As IList(Of PettyCashReimburseDepartment)
    End Interface

End Namespace
