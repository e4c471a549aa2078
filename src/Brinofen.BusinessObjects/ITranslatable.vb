Namespace Global.Brinofen.BusinessObjects
    Public Interface ITranslatable
        ReadOnly Property ResourceType As String
        ReadOnly Property ResourceKey As String
        ReadOnly Property OriginalValue As String
        ''' <summary>
        ''' The only writable member: the other three identify and describe the text, and this one
        ''' receives its translation.
        ''' </summary>
        Property TranslatedValue As String
    End Interface
End Namespace
