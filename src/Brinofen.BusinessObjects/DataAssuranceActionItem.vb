Imports RENVATEC.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>What a failed data assurance check asks the user to do: the failure text (from DaFailureTextEnum unless overridden) and the action to take.</summary>
    <Serializable()>
    Public Class DataAssuranceActionItem

        ''' <summary>
        ''' The first constructor leaves it at the enum's zero value; the other two constructors set
        ''' it.
        ''' </summary>
        Public Property FailureText As DaFailureTextEnum
        Public Property ActionValue As DaActionItemEnum
        ''' <summary>
        ''' Only the third constructor fills it, and that constructor fixes ActionValue to None.
        ''' </summary>
        Public Property ActionText As String
        Public Property IsActionRequired As Boolean
        Public Property IsOverridable As Boolean
        Public Property DialogText As String

        ''' <summary>
        ''' Sets no failure text, so DialogText stays Nothing.
        ''' </summary>
        Public Sub New(ByVal actionValue As DaActionItemEnum, ByVal isActionRequired As Boolean)
            Me.ActionValue = actionValue
            Me.IsActionRequired = isActionRequired
        End Sub

        Public Sub New(ByVal failureText As DaFailureTextEnum, Optional ByVal actionValue As DaActionItemEnum = DaActionItemEnum.None, Optional ByVal isActionRequired As Boolean = False, Optional ByVal isOverridable As Boolean = False)
            Me.FailureText = failureText
            Me.ActionValue = actionValue
            Me.IsActionRequired = isActionRequired
            Me.IsOverridable = isOverridable
            ' Starts as the description EnumUtils gives for failureText, so OverrideDialog is the
            ' only way to show other text.
            DialogText = EnumUtils(Of DaFailureTextEnum).GetDescription(failureText)
        End Sub

        Public Sub New(ByVal failureText As DaFailureTextEnum, ByVal actionText As String, ByVal isActionRequired As Boolean, ByVal isOverridable As Boolean)
            ' Chains to the enum constructor so DialogText is filled first, then adds ActionText.
            Me.New(failureText, DaActionItemEnum.None, isActionRequired, isOverridable)
            Me.ActionText = actionText
        End Sub

        ''' <summary>Replaces the failure text shown to the user.</summary>
        Public Sub OverrideDialog(ByVal text As String)
            ' Overwrites whatever DialogText held, including the enum description; Nothing is
            ' accepted.
            DialogText = text
        End Sub

    End Class

End Namespace
