' Records an audit entry when an attendance shift's start, end, pay-start, pay-end, job or
' authorisation values differ between a caller-supplied snapshot and the row now stored. LogAction
' reads the current row by its ID, compares all six fields with the snapshot, and writes both old
' and new values to the log only when at least one differs. Callers must take the snapshot before
' saving and call LogAction after saving, or the comparison sees no change.
Imports RENVATEC.Utilities
Imports Brinofen.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class AttendShiftLogService

#Region " Enumerations "
    ''' <summary>
    ''' Passed as-is to the log insert, so reordering these members changes the value written for a
    ''' given action.
    ''' </summary>
    Enum ActionType
        Insert
        Update
        Authorise
        Unauthorise
        Delete
    End Enum
#End Region

#Region " LogAction - Logs and Insert Action to Log if there's a change"
    Public Shared Function LogAction(ByVal attendShiftID As Long, _
                                    ByVal oldAttendShiftRecord As DataRow, _
                                    ByVal username As String, _
                                    ByVal action As ActionType) As Integer

        ' Stays -1 only when the insert throws and the exception policy does not ask for a
        ' rethrow, which lets callers tell that case apart from 0, meaning no change.
        Dim RENVATECAttendShiftLogId As Integer = -1

        'Get Old info
        Dim OldStartTime As DateTime = DATE_NULL
        Dim OldEndTime As DateTime = DATE_NULL
        Dim OldPayStartTime As DateTime = DATE_NULL
        Dim OldPayEndTime As DateTime = DATE_NULL
        Dim OldJobID As String = ""
        Dim OldAuthorised As String = ""

        ' A Nothing snapshot, as for a newly inserted shift, leaves every old field at its
        ' default, so any non-default new value counts as a change.
        If oldAttendShiftRecord IsNot Nothing Then

            OldStartTime = ConvertDBNull(oldAttendShiftRecord("StartTime"), TypeCode.DateTime)
            OldEndTime = ConvertDBNull(oldAttendShiftRecord("EndTime"), TypeCode.DateTime)
            OldPayStartTime = ConvertDBNull(oldAttendShiftRecord("PayStartTime"), TypeCode.DateTime)
            OldPayEndTime = ConvertDBNull(oldAttendShiftRecord("PayEndTime"), TypeCode.DateTime)

            OldJobID = ConvertDBNull(oldAttendShiftRecord("JobID"), "")
            OldAuthorised = ConvertDBNull(oldAttendShiftRecord("Authorised"), "")

        End If

        'Get New Info
        Dim NewStartTime As DateTime = DATE_NULL
        Dim NewEndTime As DateTime = DATE_NULL
        Dim NewPayStartTime As DateTime = DATE_NULL
        Dim NewPayEndTime As DateTime = DATE_NULL
        Dim NewJobID As String = ""
        Dim NewAuthorised As String = ""

        ' The row is re-read here rather than passed in, so it must already hold the saved values;
        ' if none is found, the new fields keep their defaults.
        Dim newAttendShiftRecord As DataRow = AttendShiftService.ListByAttendShiftID(attendShiftID)

        If newAttendShiftRecord IsNot Nothing Then
            NewStartTime = ConvertDBNull(newAttendShiftRecord("StartTime"), TypeCode.DateTime)
            NewEndTime = ConvertDBNull(newAttendShiftRecord("EndTime"), TypeCode.DateTime)
            NewPayStartTime = ConvertDBNull(newAttendShiftRecord("PayStartTime"), TypeCode.DateTime)
            NewPayEndTime = ConvertDBNull(newAttendShiftRecord("PayEndTime"), TypeCode.DateTime)
            NewJobID = ConvertDBNull(newAttendShiftRecord("JobID"), "")
            NewAuthorised = ConvertDBNull(newAttendShiftRecord("Authorised"), "")
        End If

        'Log if there's a change
        If OldStartTime = NewStartTime AndAlso _
            OldEndTime = NewEndTime AndAlso _
            OldPayStartTime = NewPayStartTime AndAlso _
            OldPayEndTime = NewPayEndTime AndAlso _
            OldJobID = NewJobID AndAlso _
            OldAuthorised = NewAuthorised Then

            ' Nothing differs, so no log row is written; a null snapshot and a missing current row
            ' also end here because both sides keep their defaults.
            Return 0
        End If

        Try
            ' The timestamp comes from the server's local clock at logging time, not from the time
            ' of the shift change.
            RENVATECAttendShiftLogId = AttendShiftData.qryRENVATECAttendShiftLog_Insert(attendShiftID _
                                                                 , NewStartTime _
                                                                 , NewEndTime _
                                                                 , OldStartTime _
                                                                 , OldEndTime _
                                                                 , NewPayStartTime _
                                                                 , NewPayEndTime _
                                                                 , OldPayStartTime _
                                                                 , OldPayEndTime _
                                                                 , NewJobID _
                                                                 , OldJobID _
                                                                 , NewAuthorised _
                                                                 , OldAuthorised _
                                                                 , username _
                                                                 , Now() _
                                                                 , action _
                                                                 , Nothing _
                                                                 , 0 _
                                                                 , False _
                                                                 )

        Catch ex As Exception
            ' The named Enterprise Library policy decides whether to rethrow; Throw on its own
            ' keeps the original stack trace.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' Holds the ID returned by the insert, or -1 if the failure was absorbed.
        Return RENVATECAttendShiftLogId

    End Function
#End Region

End Class
