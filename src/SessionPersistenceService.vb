Imports Brinofen.Data ' for SessionPersistenceData 
Imports Brinofen.BusinessObjects ' for PersistedObject 
Imports RENVATEC.Utilities ' for MxDataUtility
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

''' <summary>
''' Stores and reads per-user key/value pairs that persist across sessions.
''' </summary>
Public Class SessionPersistenceService
    ''' <summary>
    ''' Get all persisted objects for a given user
    ''' </summary>
    ''' <param name="userID">User ID to retrieve persisted objects</param>
    ''' <returns>List of the persisted objects for the 
    ''' given user</returns>
    Public Shared Function GetForUser(ByVal userID As Long) As BusinessObjects.PersistedObjectList
        Dim theList As BusinessObjects.PersistedObjectList = Nothing
        Try
            ' The reader is disposed when the Using block ends, even if building the list
            ' throws. The list must therefore read everything it needs inside the block.
            Using idr As IDataReader = SessionPersistenceData.qryRENVATECSessionPersistence_GetForUser_Reader(userID)
                theList = New PersistedObjectList(idr)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        ' Nothing here means the policy swallowed an error. It is not the same as a user with
        ' no saved values.
        Return theList
    End Function

    ''' <summary>
    ''' Save a given persisted object
    ''' </summary>
    ''' <param name="userID">User ID this object relates to</param>
    ''' <param name="key">Name of the object</param>
    ''' <param name="val">Value of the object</param>
    ''' <returns>Number of rows affected, or -1 on error</returns>
    Public Shared Function SaveForUser(ByVal userId As Long, ByVal key As String, ByVal val As String) As Integer
        ' -1 stays only when an error is swallowed. A successful save returns the data layer's
        ' count, which may be 0.
        Dim i As Integer = -1
        Try
            i = SessionPersistenceData.qryRENVATECSessionPersistence_Save(userId, key, val)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return i
    End Function
End Class
