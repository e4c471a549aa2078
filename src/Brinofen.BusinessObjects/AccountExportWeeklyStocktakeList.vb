Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Builds a list of AccountExportWeeklyStocktake objects from a data reader, one per row,
    ''' reading the reader to its end.
    ''' </summary>
    <Serializable()>
    Public Class AccountExportWeeklyStocktakeList
        Inherits List(Of AccountExportWeeklyStocktake)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New AccountExportWeeklyStocktake(reader))
            End While
        End Sub
    End Class

End Namespace
