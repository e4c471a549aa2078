Namespace Global.Brinofen.BusinessObjects.Mobile

    Public Class MobileTransferHeader

    End Class

End Namespace
