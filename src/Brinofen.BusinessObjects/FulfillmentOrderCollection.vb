Namespace Global.Brinofen.BusinessObjects

    Public Class FulfillmentOrderCollection
        Inherits List(Of FulfillmentOrder)

    End Class

End Namespace
