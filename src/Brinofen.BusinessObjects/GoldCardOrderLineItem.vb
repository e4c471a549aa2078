Namespace Global.Brinofen.BusinessObjects

    Public Class GoldCardOrderLineItem

    End Class

End Namespace
