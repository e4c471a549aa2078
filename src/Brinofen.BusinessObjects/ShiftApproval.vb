Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds one shift approval: its shift times, job, status, authorisation flags and the users
    ''' and entity involved. Each value is read through MxDataUtility by column name from a reader's
    ''' current row, and ShiftApprovalList builds one per row.
    ''' </summary>
    Public Class ShiftApproval

        Public Property ShiftApprovalID As Long
        Public Property StartTime As DateTime
        Public Property EndTime As DateTime
        Public Property JobID As Long
        ''' <summary>
        ''' Status is a plain Integer code, with no enum for it here.
        ''' </summary>
        Public Property Status As Integer
        Public Property Authorised As Boolean
        Public Property AuthorisedByUserID As Long
        Public Property EntityID As Long
        Public Property UserID As Long
        Public Property UpdateAuthorise As Boolean

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the row the reader is already on. Each property takes the column of the same name,
        ''' typed to the property, and the ten columns are read in declaration order.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ShiftApprovalID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ShiftApprovalID", Nothing)
            StartTime = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "StartTime", Nothing)
            EndTime = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "EndTime", Nothing)
            JobID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "JobID", Nothing)
            Status = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "Status", Nothing)
            Authorised = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "Authorised", Nothing)
            AuthorisedByUserID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "AuthorisedByUserID", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            UserID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "UserID", Nothing)
            UpdateAuthorise = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "UpdateAuthorise", Nothing)
        End Sub

    End Class

End Namespace
