Namespace Global.Brinofen.BusinessObjects

    Public MustInherit Class ValidatorBase
        Implements IValidator

        Public Property ValidationDirective As New ValidationDirectiveCollection Implements IValidator.ValidationDirective

        Public MustOverride Function Validate(ByVal target As IValidatable) As Boolean Implements IValidator.Validate

        ''' <summary>True when the import gave the field this directive ("{Name}" or "Name"; an XML element may give several).</summary>
        Public Function CheckFieldDirective(ByVal fieldName As String, ByVal directive As String) As Boolean
            If Not ValidationDirective.Contains(fieldName) Then Return False
            Dim rule As ValidationDirective = ValidationDirective(fieldName)
            Dim given As New List(Of String) From {rule.Directive}
            If rule.DirectiveList IsNot Nothing Then given.AddRange(rule.DirectiveList)
            Return given.Any(Function(d) d IsNot Nothing AndAlso String.Equals(d.Trim("{"c, "}"c), directive.Trim("{"c, "}"c), StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>Compares an item's value with the imported one as the directive says: "{IgnoreCase}" ignores case, anything else must be exact.</summary>
        Public Function MatchStringWithDirective(ByVal existing As String, ByVal imported As String, ByVal directive As String) As Boolean
            Dim comparison As StringComparison = If(String.Equals(If(directive, "").Trim("{"c, "}"c), "IgnoreCase", StringComparison.OrdinalIgnoreCase), StringComparison.OrdinalIgnoreCase, StringComparison.Ordinal)
            Return String.Equals(existing, imported, comparison)
        End Function

    End Class

End Namespace
