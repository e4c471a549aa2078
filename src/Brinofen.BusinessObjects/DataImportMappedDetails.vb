Namespace Global.Brinofen.BusinessObjects

    Public Class DataImportMappedDetails

        ''' <summary>
        ''' Nothing until a caller assigns a list, unlike the lists DataImportTask creates.
        ''' </summary>
        Public Property ImportMapFields As List(Of ImportMapSourceMappingTypes)
        Public Property ImportMapSourceSystemID As Long
        Public Property ImportEntityID As Long

    End Class

End Namespace
