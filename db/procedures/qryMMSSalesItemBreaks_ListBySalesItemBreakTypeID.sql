CREATE PROCEDURE qryMMSSalesItemBreaks_ListBySalesItemBreakTypeID(IN salesItemBreakTypeID BIGINT)
  SELECT b.SalesItemBreakTypeID, b.SalesItemID, b.Quantity1, b.Quantity2, b.Quantity3, b.Quantity4, b.Quantity5, b.Quantity6, b.Quantity7, b.Quantity8, b.Quantity9, b.Quantity10 FROM SalesItemBreak b WHERE b.SalesItemBreakTypeID = salesItemBreakTypeID ORDER BY b.SalesItemID;
