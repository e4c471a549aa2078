Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A filled-in checklist for one entity and user. Its detail lines are held in Details, which
    ''' starts as an empty list so AddDetails can append to it without a null check.
    ''' </summary>
    <Serializable()>
    Public Class CheckedListInstance

        Public Property ActionItemInstanceID As Long
        Public Property CheckedListInstanceID As Long
        Public Property CompletionDate As DateTime
        Public Property Description As String
        Public Property EntityID As Long
        Public Property IsComplete As Boolean
        Public Property Notes As String
        Public Property ReportLinkName As String
        Public Property Title As String
        Public Property UserID As Long
        ''' <summary>
        ''' The record constructor never fills this list; lines arrive through AddDetails or through
        ''' changes made directly to the list.
        ''' </summary>
        Public Property Details As New CheckedListInstanceDetailList

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads only the header columns. CheckedListInstanceID must be set before AddDetails is
        ''' called, because that method matches lines on it.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord)
            ActionItemInstanceID = ReadField(record, "ActionItemInstanceID")
            CheckedListInstanceID = ReadField(record, "CheckedListInstanceID")
            CompletionDate = ReadField(record, "CompletionDate")
            Description = ReadField(record, "Description")
            EntityID = ReadField(record, "EntityID")
            IsComplete = ReadField(record, "IsComplete")
            Notes = ReadField(record, "Notes")
            ReportLinkName = ReadField(record, "ReportLinkName")
            Title = ReadField(record, "Title")
            UserID = ReadField(record, "UserID")
        End Sub

        ''' <summary>Takes this instance's own lines from a list of several instances' details.</summary>
        Public Sub AddDetails(ByVal details As CheckedListInstanceDetailList)
            ' FindAll returns a new list of matching lines, which is appended, so calling this
            ' twice with the same input adds those lines twice. Example: lines for instances 5, 5
            ' and 7, added to instance 5, add two lines. Passing Nothing throws
            ' NullReferenceException.
            Me.Details.AddRange(details.FindAll(Function(d) d.CheckedListInstanceID = CheckedListInstanceID))
        End Sub

    End Class

End Namespace
