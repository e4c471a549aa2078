CREATE PROCEDURE qryMMSSalesItemBreak_Update(IN salesItemBreakTypeID BIGINT, IN salesItemID BIGINT, IN quantity1 DECIMAL(19,4), IN quantity2 DECIMAL(19,4), IN quantity3 DECIMAL(19,4), IN quantity4 DECIMAL(19,4), IN quantity5 DECIMAL(19,4), IN quantity6 DECIMAL(19,4), IN quantity7 DECIMAL(19,4), IN quantity8 DECIMAL(19,4), IN quantity9 DECIMAL(19,4), IN quantity10 DECIMAL(19,4))
  UPDATE SalesItemBreak b SET b.Quantity1 = quantity1, b.Quantity2 = quantity2, b.Quantity3 = quantity3, b.Quantity4 = quantity4, b.Quantity5 = quantity5,
    b.Quantity6 = quantity6, b.Quantity7 = quantity7, b.Quantity8 = quantity8, b.Quantity9 = quantity9, b.Quantity10 = quantity10
  WHERE b.SalesItemBreakTypeID = salesItemBreakTypeID AND b.SalesItemID = salesItemID;
