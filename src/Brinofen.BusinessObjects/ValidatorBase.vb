Namespace Global.Brinofen.BusinessObjects

    Public MustInherit Class ValidatorBase
        Implements IValidator

        Public Property ValidationDirective As New ValidationDirectiveCollection Implements IValidator.ValidationDirective

        Public MustOverride Function Validate(ByVal target As IValidatable) As Boolean Implements IValidator.Validate

    End Class

End Namespace
