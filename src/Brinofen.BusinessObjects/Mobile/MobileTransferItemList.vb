Namespace Global.Brinofen.BusinessObjects.Mobile

    <Serializable()>
    Public Class MobileTransferItemList
        Inherits DataTable

    End Class

End Namespace
