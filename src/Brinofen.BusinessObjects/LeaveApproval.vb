Namespace Global.Brinofen.BusinessObjects

    Public Class LeaveApproval

        Public Property EntityID As Long
        Public Property UserID As Long
        Public Property StartDate As DateTime
        Public Property EndDate As DateTime
        Public Property LeaveType As String
        Public Property Reason As String
        Public Property Status As String
        Public Property Authorised As String
        Public Property AuthorisedByUserID As Long
        Public Property LabourLeaveID As Long
        Public Property LeaveApprovalID As Long
        Public Property UpdateAuthorise As String

    End Class

End Namespace
