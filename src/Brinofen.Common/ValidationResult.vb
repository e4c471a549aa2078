Namespace Global.Brinofen.Common.Domain

    ''' <summary>One finding of a rule check; the findings of each kind derive from it.</summary>
    Public Class ValidationResult
    End Class

End Namespace
