Imports Brinofen.BusinessObjects.Sales
Imports Brinofen.Services.Sales

' Sales items, recipes and pricing (J140-J149), each through the program's own entry; rows seeded here
' (entity ids 20000-20999, other ids 200000-209999).
Public Class SalesItemJobTests

    <Fact>
    Public Sub SalesItemBreakIsSavedChangedAndListedUnderItsType()
        Sql("DELETE FROM SalesItemBreak WHERE SalesItemBreakTypeID = 200000")
        Dim break As New SalesItemBreak With {.SalesItemBreakTypeID = 200000, .SalesItemID = 200001, .Quantity1 = 1D, .Quantity2 = 6D}
        Assert.Equal(1, SalesItemBreakService.InsertSalesItemBreak(break))
        break.Quantity2 = 12D
        Assert.Equal(1, SalesItemBreakService.UpdateSalesItemBreak(break))
        Assert.Equal(12D, SalesItemBreakService.GetSalesItemBreak(200000, 200001).Quantity2)
        Assert.Equal({200001L}, SalesItemBreakService.ListSalesItemBreaksByType(200000).Select(Function(b) b.SalesItemID))
        Assert.Equal(1, SalesItemBreakService.DeleteSalesItemBreak(break))
    End Sub

    <Fact>
    Public Sub UnknownSalesItemBreakIsNothing()
        Assert.Null(SalesItemBreakService.GetSalesItemBreak(200000, 209999))
    End Sub

    <Fact>
    Public Sub PromotionListsTheSalesItemsAddedToIt()
        Sql("DELETE FROM PromotionSalesItem WHERE PromotionID = 200010; DELETE FROM SalesItem WHERE SalesItemID IN (200011, 200012);
             INSERT INTO SalesItem (SalesItemID, ItemCode, Description) VALUES (200011, 'SI200011', 'Latte'), (200012, 'SI200012', 'Mocha')")
        Assert.Equal(1, PromotionService.PromotionSalesItem_Insert(200010, 200012))
        Assert.Equal(1, PromotionService.PromotionSalesItem_Insert(200010, 200011))
        Assert.Equal(1, PromotionService.PromotionSalesItem_Delete(200010, 200012))
        Assert.Equal({"Latte"}, PromotionService.ListPromotionSalesItem(200010).Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r("Description")))
    End Sub

    <Fact>
    Public Sub RevenueCentreIsAddedFoundByNameAndIdAndIsTheDefault()
        Sql("DELETE FROM RevenueCentre WHERE RevenueCentre LIKE 'RC 2000%'; UPDATE RevenueCentre SET IsDefault = FALSE")
        Dim id As Byte
        RevenueCentreService.InsertRevenueCentre("RC 200020", False, False, id)
        Assert.Equal(1, RevenueCentreService.UpdateRevenueCentre(id, "RC 200020", True, True))
        Assert.NotNull(RevenueCentreService.GetByID(id))
        Assert.NotNull(RevenueCentreService.GetByRevenueCentre("RC 200020"))
        Assert.NotNull(RevenueCentreService.GetDefault())
        Assert.Equal("1 1", Sql($"SELECT CONCAT(IsDefault, ' ', ExcludeFromTransactionCount) FROM RevenueCentre WHERE RevenueCentreID = {id}"))
        Assert.Equal(1, RevenueCentreService.DeleteRevenueCentre("RC 200020"))
        Assert.Null(RevenueCentreService.GetDefault())
    End Sub

    <Fact>
    Public Sub UnknownRevenueCentreIsNothing()
        Assert.Null(RevenueCentreService.GetByRevenueCentre("RC 209999"))
    End Sub

End Class
