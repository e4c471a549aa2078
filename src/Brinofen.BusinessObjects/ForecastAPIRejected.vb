Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Serializable, so the runtime serializers can write out a store's rejected forecast along
    ''' with its message.
    ''' </summary>
    <Serializable()>
    Public Class ForecastAPIRejected

        Public Property StoreNumber As String
        Public Property ApplyDate As DateTime
        Public Property RejectionMessage As String
        Public Property EntityId As Long

    End Class

End Namespace
