Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A delivery received on a mobile device, with its lines, as the device sends it.</summary>
    <Serializable()>
    Public Class MobileDelivery

        Public Property Id As Long
        Public Property RequestUser As String
        Public Property ApplyTime As DateTime
        Public Property Details As New List(Of MobileDeliveryDetail)

    End Class

End Namespace
