Imports Brinofen.BusinessObjects
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

''' <summary>
''' Summary of ImportMapSourceEmployeeService.
''' </summary>
Public Class ImportMapSourceEmployeeService

    ''' <summary>
    ''' Selects a record from the renvatecImportMapSourceEmployees table by a composite primary key.
    ''' </summary>
    ''' <returns>An ImportMapSourceEmployeesList object.</returns>
    Public Shared Function ListBySourceIDImportEntityID(ByVal importMapSourceID As Long, ByVal importEntityID As Long) As Brinofen.BusinessObjects.ImportMapSourceEmployeesList
        ' Stays Nothing if the reader or the list constructor fails and the Service Policy
        ' handles the exception without asking for a rethrow.
        Dim oImportMapSourceEmployeesList As Brinofen.BusinessObjects.ImportMapSourceEmployeesList = Nothing
        Try
            Using oDataReader As IDataReader = Brinofen.Data.ImportMapSourceData.qryRENVATECImportMapSourceEmployees_Select_Reader(importMapSourceID, importEntityID, Nothing)
                oImportMapSourceEmployeesList = New Brinofen.BusinessObjects.ImportMapSourceEmployeesList(oDataReader)
            End Using
        Catch ex As Exception
            ' HandleException returns True when the policy wants the exception rethrown.
            ' Otherwise execution continues and the method returns its initial value.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return oImportMapSourceEmployeesList
    End Function

    ''' <summary>
    ''' Check whether a record exists given the set of composite primary keys.
    ''' </summary>
    Public Shared Function CheckExists(ByVal importMapSourceID As Long, ByVal importEntityID As Long, ByVal sourceEmployeeCode As String) As Boolean
        Dim Exists As Boolean
        Try
            ' A failure swallowed by the policy also returns False, so False does not prove
            ' the mapping is absent.
            Exists = Brinofen.Data.ImportMapSourceData.qryRENVATECImportMapSourceEmployees_CheckExists_Scalar(importMapSourceID, importEntityID, sourceEmployeeCode, Nothing)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return Exists
    End Function

    ''' <summary>
    ''' Deletes a single record from the renvatecImportMapSourceEmployees table by a composite primary key.
    ''' </summary>
    ''' <param name="importMapSourceEmployees">A ImportMapSourceEmployees object to be deleted.</param>
    ''' <remarks>
    ''' Calling this method on a non-existant ImportMapSourceEmployees item does not cause an error.
    ''' An item which exists will be deleted.
    ''' </remarks>
    Public Shared Function Delete(ByVal importMapSourceEmployees As Brinofen.BusinessObjects.ImportMapSourceEmployees) As Integer
        ' Stays -1 only when the call fails and the policy swallows the exception.
        Dim intReturn As Integer = -1
        Try
            With importMapSourceEmployees
                ' Only the three key fields are passed, and UserID is ignored.
                intReturn = Brinofen.Data.ImportMapSourceData.qryRENVATECImportMapSourceEmployees_Delete(.ImportMapSourceID, .ImportEntityID, .SourceEmployeeCode, Nothing, 0, False)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return intReturn
    End Function

    ''' <summary>
    ''' Inserts a single record into the renvatecImportMapSourceEmployees table.
    ''' </summary>
    ''' <param name="importMapSourceEmployees">A ImportMapSourceEmployees object to be inserted.</param>
    Public Shared Function Insert(ByVal importMapSourceEmployees As Brinofen.BusinessObjects.ImportMapSourceEmployees) As Integer
        Dim intReturn As Integer = -1
        Try
            With importMapSourceEmployees
                ' UserID is the only field sent beyond the three keys.
                intReturn = Brinofen.Data.ImportMapSourceData.qryRENVATECImportMapSourceEmployees_Insert(.ImportMapSourceID, .ImportEntityID, .SourceEmployeeCode, .UserID, Nothing, 0, False)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return intReturn
    End Function

    ''' <summary>
    ''' Updates a single record in the renvatecImportMapSourceEmployees table.
    ''' </summary>
    ''' <param name="importMapSourceEmployees">A ImportMapSourceEmployees object to be updated.</param>
    Public Shared Function Update(ByVal importMapSourceEmployees As Brinofen.BusinessObjects.ImportMapSourceEmployees) As Integer
        Dim intReturn As Integer = -1
        Try
            With importMapSourceEmployees
                ' Sends the same three key fields as Delete, plus UserID.
                intReturn = Brinofen.Data.ImportMapSourceData.qryRENVATECImportMapSourceEmployees_Update(.ImportMapSourceID, .ImportEntityID, .SourceEmployeeCode, .UserID, Nothing, 0, False)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return intReturn
    End Function

End Class
