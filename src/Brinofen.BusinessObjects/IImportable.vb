Namespace Global.Brinofen.BusinessObjects
    ''' <summary>
    ''' Inherits IValidatable, so every importable record also exposes ValidationErrors.
    ''' </summary>
    Public Interface IImportable
        Inherits IValidatable

        Property RecordNumber As Integer
        Property RecordImported As Boolean
        Property FieldCountCorrect As Boolean
        ''' <summary>
        ''' ImportRecordBase.IsValid runs this validator, when one is set, against the record
        ''' itself.
        ''' </summary>
        Property ExternalValidator As IValidator
        Function IsValid() As Boolean
        ReadOnly Property RecordIdentifier As String
        ReadOnly Property Translations As Dictionary(Of String, String)
        ''' <summary>
        ''' ImportRecordBase returns Nothing here unless a derived record overrides it.
        ''' </summary>
        Function GetEntityID() As Long?
    End Interface
End Namespace
