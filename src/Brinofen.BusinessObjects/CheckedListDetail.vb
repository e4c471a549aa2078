Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One question on a checklist, with its answer format, scoring bounds, acceptable range and
    ''' weight, filled from a record positioned on a row.
    ''' </summary>
    <Serializable()>
    Public Class CheckedListDetail

        ''' <summary>
        ''' AllowedValues and AnswerType are free strings; this class does not parse them or check
        ''' them against each other.
        ''' </summary>
        Public Property AllowedValues As String
        Public Property AnswerType As String
        Public Property CanAssignUser As Boolean
        Public Property CheckedListCorrectiveActionID As Long
        Public Property CheckedListDetailCategoryID As Long
        Public Property CheckedListDetailID As Long
        Public Property CheckedListDetailSubCategoryID As Long
        Public Property CheckedListID As Long
        Public Property Help As String
        Public Property IsOptional As Boolean
        ''' <summary>
        ''' The acceptable and score bounds are four separate Decimals read as they are. Nothing
        ''' here enforces MinAcceptable no greater than MaxAcceptable, or MinScore no greater than
        ''' MaxScore.
        ''' </summary>
        Public Property MaxAcceptable As Decimal
        Public Property MaxScore As Decimal
        Public Property MinAcceptable As Decimal
        Public Property MinScore As Decimal
        Public Property Question As String
        Public Property SortOrder As Integer
        Public Property Standard As String
        Public Property Title As String
        ''' <summary>
        ''' Weight is stored alongside the scores but is not applied to them here.
        ''' </summary>
        Public Property Weight As Decimal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads every property from the column of the same name on the current record. Unlike
        ''' CheckedListInstanceDetail, it has no answer, comment or completion properties to read.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord)
            AllowedValues = ReadField(record, "AllowedValues")
            AnswerType = ReadField(record, "AnswerType")
            CanAssignUser = ReadField(record, "CanAssignUser")
            ' This is a plain Long here, while the corrective action ID on the instance detail is
            ' Nullable(Of Long).
            CheckedListCorrectiveActionID = ReadField(record, "CheckedListCorrectiveActionID")
            CheckedListDetailCategoryID = ReadField(record, "CheckedListDetailCategoryID")
            CheckedListDetailID = ReadField(record, "CheckedListDetailID")
            CheckedListDetailSubCategoryID = ReadField(record, "CheckedListDetailSubCategoryID")
            CheckedListID = ReadField(record, "CheckedListID")
            Help = ReadField(record, "Help")
            IsOptional = ReadField(record, "IsOptional")
            MaxAcceptable = ReadField(record, "MaxAcceptable")
            MaxScore = ReadField(record, "MaxScore")
            MinAcceptable = ReadField(record, "MinAcceptable")
            MinScore = ReadField(record, "MinScore")
            Question = ReadField(record, "Question")
            SortOrder = ReadField(record, "SortOrder")
            Standard = ReadField(record, "Standard")
            Title = ReadField(record, "Title")
            Weight = ReadField(record, "Weight")
        End Sub
    End Class

End Namespace
