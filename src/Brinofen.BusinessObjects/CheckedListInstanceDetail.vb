Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Carries the same question, format, bound and weight properties as CheckedListDetail, plus
    ''' the answer, comment, completion and assignment properties of one checklist instance.
    ''' </summary>
    <Serializable()>
    Public Class CheckedListInstanceDetail

        Public Property AllowedValues As String
        Public Property AnswerType As String
        Public Property AssignedTaskUserID As Long
        Public Property CanAssignUser As Boolean
        Public Property CheckedListDetailCategoryID As Long
        Public Property CheckedListDetailSubCategoryID As Long
        ''' <summary>
        ''' This is the only Nullable property in the class, so it can hold no value instead of 0.
        ''' Reading .Value when it has no value throws InvalidOperationException; check HasValue or
        ''' use GetValueOrDefault first.
        ''' </summary>
        Public Property CheckedListInstanceCorrectiveActionID As Nullable(Of Long)
        Public Property CheckedListInstanceDetailID As Long
        ''' <summary>
        ''' CheckedListInstance.AddDetails compares against this value to pick out a parent's lines.
        ''' </summary>
        Public Property CheckedListInstanceID As Long
        Public Property Comment As String
        Public Property CompletedByUserID As Long
        Public Property CompletionDate As DateTime
        Public Property Help As String
        Public Property IsComplete As Boolean
        Public Property IsOptional As Boolean
        Public Property MaxAcceptable As Decimal
        Public Property MaxScore As Decimal
        Public Property MinAcceptable As Decimal
        Public Property MinScore As Decimal
        ''' <summary>
        ''' NumericAnswer and TextAnswer are separate properties; nothing here decides which one
        ''' applies for a given AnswerType.
        ''' </summary>
        Public Property NumericAnswer As Decimal
        Public Property Question As String
        Public Property SortOrder As Integer
        Public Property Standard As String
        Public Property TextAnswer As String
        Public Property Title As String
        Public Property Weight As Decimal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads every property from the same-named column of the current record. The caller must
        ''' already have called Read on it.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord)
            AllowedValues = ReadField(record, "AllowedValues")
            AnswerType = ReadField(record, "AnswerType")
            AssignedTaskUserID = ReadField(record, "AssignedTaskUserID")
            CanAssignUser = ReadField(record, "CanAssignUser")
            CheckedListDetailCategoryID = ReadField(record, "CheckedListDetailCategoryID")
            CheckedListDetailSubCategoryID = ReadField(record, "CheckedListDetailSubCategoryID")
            ' Whether a database null here becomes no value or 0 depends on what ReadField returns
            ' for it.
            CheckedListInstanceCorrectiveActionID = ReadField(record, "CheckedListInstanceCorrectiveActionID")
            CheckedListInstanceDetailID = ReadField(record, "CheckedListInstanceDetailID")
            CheckedListInstanceID = ReadField(record, "CheckedListInstanceID")
            Comment = ReadField(record, "Comment")
            CompletedByUserID = ReadField(record, "CompletedByUserID")
            ' CompletionDate is a non-nullable DateTime, so it cannot show that a line is not yet
            ' complete; IsComplete is the separate flag for that.
            CompletionDate = ReadField(record, "CompletionDate")
            Help = ReadField(record, "Help")
            IsComplete = ReadField(record, "IsComplete")
            IsOptional = ReadField(record, "IsOptional")
            MaxAcceptable = ReadField(record, "MaxAcceptable")
            MaxScore = ReadField(record, "MaxScore")
            MinAcceptable = ReadField(record, "MinAcceptable")
            MinScore = ReadField(record, "MinScore")
            NumericAnswer = ReadField(record, "NumericAnswer")
            Question = ReadField(record, "Question")
            SortOrder = ReadField(record, "SortOrder")
            Standard = ReadField(record, "Standard")
            TextAnswer = ReadField(record, "TextAnswer")
            Title = ReadField(record, "Title")
            Weight = ReadField(record, "Weight")
        End Sub
    End Class

End Namespace
