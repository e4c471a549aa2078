Namespace Global.Brinofen.BusinessObjects.Sales

    Public Enum DiscountType
    End Enum

End Namespace
