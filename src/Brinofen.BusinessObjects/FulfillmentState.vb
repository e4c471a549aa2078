Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>Where a fulfilment order or order line is in its workflow; the value is stored as its status code.</summary>
    Public Enum FulfillmentState As Short
        <EnumDescription("Ordered")> Ordered = 0
        <EnumDescription("Approved")> Approved = 1
        <EnumDescription("Rejected")> Rejected = 2
        <EnumDescription("Released")> Released = 3
        <EnumDescription("Committed")> Committed = 4
        <EnumDescription("Backorder")> Backorder = 5
        <EnumDescription("In Progress")> InProgress = 6
        <EnumDescription("Packing")> Packing = 7
        <EnumDescription("Complete")> Complete = 8
    End Enum

End Namespace
