Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A plain list of LastCostUpdateForInUseItemsDetails that adds nothing to List.
    ''' </summary>
    Public Class LastCostUpdateForInUseItemsDetailsList
        Inherits List(Of LastCostUpdateForInUseItemsDetails)

    End Class

End Namespace
