Namespace Global.Brinofen.BusinessObjects
    Public Interface IValidator
        ReadOnly Property ValidationDirective As ValidationDirectiveCollection
        ''' <summary>
        ''' ImportRecordBase.IsValid treats a False result as invalid even when no error was
        ''' recorded.
        ''' </summary>
        Function Validate(target As IValidatable) As Boolean
    End Interface
End Namespace
