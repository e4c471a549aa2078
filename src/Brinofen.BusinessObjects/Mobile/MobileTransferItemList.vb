Namespace Global.Brinofen.BusinessObjects.Mobile

    ''' <summary>The lines of a stock transfer sent from a mobile device.</summary>
    <Serializable()>
    Public Class MobileTransferItemList
        Inherits List(Of MobileTransferItem)

    End Class

End Namespace
