CREATE PROCEDURE qryMMSSalesItemBreak_Delete(IN salesItemBreakTypeID BIGINT, IN salesItemID BIGINT)
  DELETE b FROM SalesItemBreak b WHERE b.SalesItemBreakTypeID = salesItemBreakTypeID AND b.SalesItemID = salesItemID;
