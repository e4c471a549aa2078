Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Cash
Imports Brinofen.Data.Cash.Interfaces

Namespace Global.Brinofen.Data.Cash

    Partial Public Class PettyCashReimburseSubjectRepository
        Implements IPettyCashReimburseSubjectRepository

        Public Function GetAllPettyCashReimburseSubjects() As IList(Of PettyCashReimburseSubject) Implements IPettyCashReimburseSubjectRepository.GetAllPettyCashReimburseSubjects
            ' The call sends no arguments, so the parameter array is empty.
            Using reader As IDataReader = DataUtility.ExecuteReader("PettyCashReimburseSubject_GetAllPettyCashReimburseSubjects", New SqlParameter() {})
                ' ReadList runs while the Using block still holds the reader open, and Dispose
                ' follows only once the list is built, so returning the reader itself or a
                ' deferred sequence here would hand back closed data.
                Return RepositoryMapper.ReadList(Of List(Of PettyCashReimburseSubject))(reader)
            End Using
        End Function
    End Class

End Namespace
