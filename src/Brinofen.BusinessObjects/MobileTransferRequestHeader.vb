Namespace Global.Brinofen.BusinessObjects

    Public Class MobileTransferRequestHeader

    End Class

End Namespace
