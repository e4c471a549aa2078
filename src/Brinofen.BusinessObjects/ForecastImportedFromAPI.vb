Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Serializable, like the rejected-forecast record, so the runtime serializers can write it
    ''' out.
    ''' </summary>
    <Serializable()>
    Public Class ForecastImportedFromAPI

        Public Property StoreNumber As String
        Public Property ApplyDate As DateTime
        Public Property EntityId As Long

    End Class

End Namespace
