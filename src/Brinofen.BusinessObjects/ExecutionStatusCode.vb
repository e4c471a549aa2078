Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' StateTransitioned is 0, so an ExecutionStatus made with the parameterless constructor
    ''' reports StateTransitioned until its code is set.
    ''' </summary>
    Public Enum ExecutionStatusCode
        StateTransitioned = 0
        NoPermission = 1
        InvalidAction = 2
        NoVendorEntityItem = 3
        ProductionOrderGenerated = 4
        SupplyOrderGenerated = 5
        SupplyOrderAmmended = 6
        Promoted = 7
        NoStateTransitionOrder = 8
        Rejected = 9
        DatabaseIssue = 10
    End Enum

End Namespace
