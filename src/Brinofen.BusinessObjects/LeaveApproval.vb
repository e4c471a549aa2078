Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One leave request and its approval, read from one reader row: who asked (UserID, EntityID),
    ''' the dates, type and reason, and the approval state with its approver.
    ''' </summary>
    Public Class LeaveApproval

        Public Property EntityID As Long
        Public Property UserID As Long
        Public Property StartDate As DateTime
        Public Property EndDate As DateTime
        Public Property LeaveType As String
        Public Property Reason As String
        ''' <summary>
        ''' Status, Authorised and UpdateAuthorise are held as text rather than flags, so any check
        ''' on them is a string comparison.
        ''' </summary>
        Public Property Status As String
        Public Property Authorised As String
        Public Property AuthorisedByUserID As Long
        Public Property LabourLeaveID As Long
        Public Property LeaveApprovalID As Long
        Public Property UpdateAuthorise As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the current row only and never calls Read, so the reader must already be on a row,
        ''' as LeaveApprovalList leaves it after each successful Read. Every call passes Nothing as
        ''' the last argument, which VB turns into the target type's default: 0 for the IDs,
        ''' DateTime.MinValue for the dates and a null reference for the strings.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            UserID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "UserID", Nothing)
            StartDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "StartDate", Nothing)
            EndDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "EndDate", Nothing)
            LeaveType = MxDataUtility.TryGetValueFromReader(Of String)(reader, "LeaveType", Nothing)
            Reason = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Reason", Nothing)
            Status = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Status", Nothing)
            Authorised = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Authorised", Nothing)
            AuthorisedByUserID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "AuthorisedByUserID", Nothing)
            LabourLeaveID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "LabourLeaveID", Nothing)
            LeaveApprovalID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "LeaveApprovalID", Nothing)
            UpdateAuthorise = MxDataUtility.TryGetValueFromReader(Of String)(reader, "UpdateAuthorise", Nothing)
        End Sub

    End Class

End Namespace
