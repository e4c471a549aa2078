Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Values are fixed explicitly, so reordering members keeps each number.
    ''' </summary>
    Public Enum MappingDetails
        ImportEntityID = 0
        ImportMapSourceSystemID = 1
        ImportMapFields = 2
    End Enum

End Namespace
