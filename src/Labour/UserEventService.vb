' Records a user event by stamping it with the current UTC time and inserting it, optionally
' inside the caller's SQL transaction.
Option Explicit On
Option Strict On

Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.BusinessObjects.Labour
Imports Brinofen.Data

Namespace Labour
    Public Class UserEventService
        Public Shared Function InsertUserEvent(ByVal userEvent As UserEvent, Optional ByVal transaction As System.Data.SqlClient.SqlTransaction = Nothing) As Integer
            Dim result As Integer = -1
            Try
                With userEvent
                    ' The caller's object is changed: any EventDateTime it already held is
                    ' replaced before the insert.
                    .EventDateTime = DateTime.UtcNow
                    result = UserEventData.qryRENVATECUserEvent_Insert(.UserID _
                                    , .EventDateTime _
                                    , .EventEnum _
                                    , .ByUserFullName _
                                    , .UserEventID _
                                    , transaction _
                                    )
                End With
            Catch ex As System.Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try
            ' Returns -1 when the policy handled an exception without rethrowing it; otherwise it
            ' returns the insert call's result.
            Return result
        End Function
    End Class
End Namespace
