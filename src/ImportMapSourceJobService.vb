Imports Brinofen.BusinessObjects
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

''' <summary>
''' Summary of ImportMapSourceJobService.
''' </summary>
Public Class ImportMapSourceJobService

    ''' <summary>
    ''' Check whether a record exists given the set of composite primary keys.
    ''' </summary>
    Public Shared Function CheckExists(ByVal importMapSourceID As Long, ByVal importEntityID As Long, ByVal sourceJobCode As String) As Boolean
        Dim Exists As Boolean
        Try
            ' A failure swallowed by the policy also returns False, so False does not prove
            ' the mapping is absent.
            Exists = Brinofen.Data.ImportMapSourceData.qryRENVATECImportMapSourceJobs_CheckExists_Scalar(importMapSourceID, importEntityID, sourceJobCode, Nothing)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return Exists
    End Function

    ''' <summary>
    ''' Selects a record from the renvatecImportMapSourceJobs table by a composite primary key.
    ''' </summary>
    ''' <returns>An ImportMapSourceJobsList object.</returns>
    Public Shared Function ListBySourceIDImportEntityID(importMapSourceID As Long, importEntityID As Long) As Brinofen.BusinessObjects.ImportMapSourceJobsList
        ' Stays Nothing if the reader or the list constructor fails and the Service Policy
        ' does not rethrow.
        Dim oImportMapSourceJobsList As Brinofen.BusinessObjects.ImportMapSourceJobsList = Nothing
        Try
            Using oDataReader As IDataReader = Brinofen.Data.ImportMapSourceData.qryRENVATECImportMapSourceJobs_Select_Reader(importMapSourceID, importEntityID, Nothing)
                oImportMapSourceJobsList = New Brinofen.BusinessObjects.ImportMapSourceJobsList(oDataReader)
            End Using
        Catch ex As Exception
            ' HandleException returns True when the policy wants the exception rethrown.
            ' Otherwise execution continues and the method returns its initial value.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return oImportMapSourceJobsList
    End Function

    ''' <summary>
    ''' Deletes a single record from the renvatecImportMapSourceJobs table by a composite primary key.
    ''' </summary>
    ''' <param name="importMapSourceJobs">A ImportMapSourceJobs object to be deleted.</param>
    ''' <remarks>
    ''' Calling this method on a non-existant ImportMapSourceJobs item does not cause an error.
    ''' An item which exists will be deleted.
    ''' </remarks>
    Public Shared Function Delete(ByVal importMapSourceJobs As Brinofen.BusinessObjects.ImportMapSourceJobs) As Integer
        ' Stays -1 only when the call fails and the policy swallows the exception.
        Dim intReturn As Integer = -1
        Try
            With importMapSourceJobs
                ' Only the three key fields are passed, and JobID is ignored.
                intReturn = Brinofen.Data.ImportMapSourceData.qryRENVATECImportMapSourceJobs_Delete(.ImportMapSourceID, .ImportEntityID, .SourceJobCode, Nothing, 0, False)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return intReturn
    End Function

    ''' <summary>
    ''' Inserts a single record into the renvatecImportMapSourceJobs table.
    ''' </summary>
    ''' <param name="importMapSourceJobs">A ImportMapSourceJobs object to be inserted.</param>
    Public Shared Function Insert(ByVal importMapSourceJobs As Brinofen.BusinessObjects.ImportMapSourceJobs) As Integer
        Dim intReturn As Integer = -1
        Try
            With importMapSourceJobs
                ' JobID is the only field sent beyond the three keys.
                intReturn = Brinofen.Data.ImportMapSourceData.qryRENVATECImportMapSourceJobs_Insert(.ImportMapSourceID, .ImportEntityID, .SourceJobCode, .JobID, Nothing, 0, False)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return intReturn
    End Function

    ''' <summary>
    ''' Updates a single record in the renvatecImportMapSourceJobs table.
    ''' </summary>
    ''' <param name="importMapSourceJobs">A ImportMapSourceJobs object to be updated.</param>
    Public Shared Function Update(ByVal importMapSourceJobs As Brinofen.BusinessObjects.ImportMapSourceJobs) As Integer
        Dim intReturn As Integer = -1
        Try
            With importMapSourceJobs
                ' Sends the same three key fields as Delete, plus JobID. This service never
                ' touches ServiceCache.
                intReturn = Brinofen.Data.ImportMapSourceData.qryRENVATECImportMapSourceJobs_Update(.ImportMapSourceID, .ImportEntityID, .SourceJobCode, .JobID, Nothing, 0, False)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return intReturn
    End Function

End Class
