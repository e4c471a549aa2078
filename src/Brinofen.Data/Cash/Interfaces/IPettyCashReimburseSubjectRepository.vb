Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Cash

Namespace Global.Brinofen.Data.Cash.Interfaces

    ''' <summary>
    ''' Implemented by PettyCashReimburseSubjectRepository, which fills the list through
    ''' RepositoryMapper.ReadList from a reader.
    ''' </summary>
    Public Interface IPettyCashReimburseSubjectRepository
        Function GetAllPettyCashReimburseSubjects() As IList(Of PettyCashReimburseSubject)
    End Interface

End Namespace
