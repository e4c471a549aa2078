' Wraps the EntityUserData calls that read and change which entities a user is linked to,
' including temporary access. Every method forwards its arguments to a single data call and routes
' any exception through the "Service Policy" exception policy, rethrowing only when that policy
' asks for it. When the policy swallows an error, the list readers return Nothing and the writers
' return -1, so callers must treat those values as failure.
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.Services.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports System.Data.SqlClient

Public Class EntityUserService

#Region "MMSEntityUsers"

    ''' <summary>
    ''' Builds the list from every row the reader yields, and the Using block closes the reader even
    ''' when building the list throws.
    ''' </summary>
    Public Shared Function GetEntityUsers_ByEntityID(ByVal entityId As Long) As EntityUserList
        Dim accessList As EntityUserList = Nothing

        Try
            Using reader As IDataReader = EntityUserData.qryMMSEntityUsers_ListByEntityID_Reader(entityId)
                accessList = New EntityUserList(reader)
            End Using
        Catch ex As Exception
            ' HandleException returns True when the policy wants the exception to propagate, and a
            ' bare Throw keeps the original stack trace; otherwise accessList stays Nothing.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return accessList
    End Function

    Public Shared Function GetEntityUsers_ByUserID(ByVal userID As Long) As EntityUserList
        Dim accessList As EntityUserList = Nothing

        Try
            Using reader As IDataReader = EntityUserData.qryMMSEntityUsers_ListByUserID_Reader(userID)
                accessList = New EntityUserList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return accessList
    End Function

    ''' <summary>
    ''' entityIDs is one string holding several IDs and is passed through unparsed, so its format is
    ''' whatever the data call expects. Both this method and DeleteByUserIDExceptBaseEntity take an
    ''' optional transaction, so a caller can run them in the same unit of work.
    ''' </summary>
    Public Shared Function AddEntityUserList(ByVal entityIDs As String, ByVal userID As Long, ByVal isDefault As Boolean, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        ' -1 stands for failure, which keeps it apart from a real count of 0 rows affected.
        Dim rowCount As Integer = -1

        Try
            rowCount = EntityUserData.qryMMSEntityUser_Add(entityIDs, userID, isDefault, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rowCount
    End Function

    ''' <summary>
    ''' Only EntityID, UserID and IsDefault are taken from entityUser and sent to the data call.
    ''' </summary>
    Public Shared Function UpdateEntityUser(ByVal entityUser As EntityUser) As Integer
        Dim rowCount As Integer = -1

        Try
            With entityUser
                rowCount = EntityUserData.qryMMSEntityUser_Update(.EntityID, .UserID, .IsDefault)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rowCount
    End Function

    Public Shared Function DeleteTemporaryAccess(ByVal userID As Long) As Integer
        Dim rowCount As Integer = -1

        Try
            rowCount = EntityUserData.qryMMSEntityUser_DeleteTemporary(userID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rowCount
    End Function

    Public Shared Function DeleteByUserIDExceptBaseEntity(ByVal entityIDs As String, ByVal userID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim rowCount As Integer = -1

        Try
            rowCount = EntityUserData.qryMMSEntityUser_DeleteByUserIDExceptBaseEntity(entityIDs, userID, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rowCount
    End Function

    Public Shared Function GrantTemporaryAccess(ByVal userID As Long, ByVal entityID As Long) As Integer
        Dim rowcount As Integer = -1

        Try
            rowcount = EntityUserData.qryMMSEntityUser_GrantTemporary(userID, entityID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rowCount
    End Function

#End Region

End Class
