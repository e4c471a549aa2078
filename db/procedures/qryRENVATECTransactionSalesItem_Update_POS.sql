CREATE PROCEDURE qryRENVATECTransactionSalesItem_Update_POS(IN ID BIGINT, IN Quantity DOUBLE, IN Sales_Incl_GST DECIMAL(19,4), IN Sales_Excl_GST DECIMAL(19,4), IN Status INT, IN InventoryUpdate INT, IN InventoryUpdateDate DATETIME,
  IN CategorySalesUpdate INT, IN CategorySalesUpdateDate DATETIME, IN VarianceUpdate INT, IN VarianceUpdateDate DATETIME, IN SalesGeneralUpdate INT, IN SalesGeneralUpdateDate DATETIME, IN ItemsPerSaleUpdate INT, IN ItemsPerSaleUpdateDate DATETIME,
  IN OtherInfo1 VARCHAR(200), IN OtherInfo2 VARCHAR(200), IN OtherInfo3 VARCHAR(200))
UPDATE TransactionSalesItem t SET t.Quantity = Quantity, t.Sales_Incl_GST = Sales_Incl_GST, t.Sales_Excl_GST = Sales_Excl_GST, t.Status = Status, t.InventoryUpdate = InventoryUpdate, t.InventoryUpdateDate = InventoryUpdateDate,
  t.CategorySalesUpdate = CategorySalesUpdate, t.CategorySalesUpdateDate = CategorySalesUpdateDate, t.VarianceUpdate = VarianceUpdate, t.VarianceUpdateDate = VarianceUpdateDate, t.SalesGeneralUpdate = SalesGeneralUpdate,
  t.SalesGeneralUpdateDate = SalesGeneralUpdateDate, t.ItemsPerSaleUpdate = ItemsPerSaleUpdate, t.ItemsPerSaleUpdateDate = ItemsPerSaleUpdateDate, t.OtherInfo1 = OtherInfo1, t.OtherInfo2 = OtherInfo2, t.OtherInfo3 = OtherInfo3
WHERE t.TransactionSalesItemID = ID;
