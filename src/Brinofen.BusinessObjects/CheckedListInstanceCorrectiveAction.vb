Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Has only the implicit parameterless constructor, so unlike its sibling classes it cannot be
    ''' built from a record and is filled by setting its properties one by one.
    ''' </summary>
    <Serializable()>
    Public Class CheckedListInstanceCorrectiveAction

        Public Property AllowedValues As String
        Public Property AnswerType As String
        Public Property AssignedTaskUserID As Long
        Public Property CanAssignUser As Boolean
        Public Property CheckedListInstanceCorrectiveActionID As Long
        Public Property CheckedListInstanceID As Long
        Public Property CompletionDate As DateTime
        Public Property Help As String
        Public Property IsComplete As Boolean
        Public Property IsOptional As Boolean
        Public Property Question As String
        Public Property TextAnswer As String
        Public Property Title As String
    End Class

End Namespace
