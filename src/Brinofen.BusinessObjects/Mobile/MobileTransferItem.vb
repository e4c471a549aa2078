Namespace Global.Brinofen.BusinessObjects.Mobile

    ''' <summary>A line of a stock transfer sent from a mobile device: the item and the quantity in the unit given.</summary>
    <Serializable()>
    Public Class MobileTransferItem

        Public Property ItemID As Long
        Public Property Quantity As Decimal
        Public Property Unit As String

    End Class

End Namespace
