Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Identifies the store by StoreName, where the other forecast API records use StoreNumber.
    ''' </summary>
    <Serializable()>
    Public Class ForecastManagerEditOverwritten

        Public Property StoreName As String
        Public Property ApplyDate As DateTime
        Public Property EntityId As Long

    End Class

End Namespace
