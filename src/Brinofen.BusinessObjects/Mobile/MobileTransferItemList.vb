Namespace Global.Brinofen.BusinessObjects.Mobile

    Public Class MobileTransferItemList
        Inherits List(Of MobileTransferItem)

    End Class

End Namespace
