Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects

Namespace Global.Brinofen.Inventory.Data.Interfaces

    Public Interface IEntityItemCostRepository
        ''' <summary>
        ''' Takes untyped Object arguments, so callers get no compile-time check of id or date
        ''' types.
        ''' </summary>
        Function GetCostByDate(ByVal fromEntityID As Object, ByVal itemID As Object, ByVal transferDate As Object) As Decimal
    End Interface

End Namespace
