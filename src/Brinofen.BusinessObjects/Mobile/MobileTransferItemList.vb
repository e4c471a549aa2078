Namespace Global.Brinofen.BusinessObjects.Mobile

    Public Class MobileTransferItemList
        Inherits DataTable

    End Class

End Namespace
