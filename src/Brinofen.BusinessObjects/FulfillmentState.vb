Namespace Global.Brinofen.BusinessObjects

    Public Enum FulfillmentState
        Backorder = 0
        Committed = 1
        Ordered = 2
        InProgress = 3
        Packing = 4
        Complete = 5
        Rejected = 6
        Released = 7
        Approved = 8
    End Enum

End Namespace
