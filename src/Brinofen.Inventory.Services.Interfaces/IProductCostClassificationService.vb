Imports Brinofen.Inventory.BusinessObjects

Namespace Global.Brinofen.Inventory.Services.Interfaces
    Public Interface IProductCostClassificationService
        ''' <summary>
        ''' Lookups go by name; ProductCostClassification exposes Name but no id property, so the
        ''' name is the only key shown.
        ''' </summary>
        Function NameExists(name As String) As Boolean
        Function GetByName(name As String) As ProductCostClassification
        Sub Save(productCostClassification As ProductCostClassification)
    End Interface
End Namespace
