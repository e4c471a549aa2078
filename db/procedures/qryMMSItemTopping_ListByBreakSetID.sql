CREATE PROCEDURE qryMMSItemTopping_ListByBreakSetID(IN breakSetId INT)
SELECT ItemID, ToppingCount, ToppingQty, ToppingUnit FROM ItemTopping WHERE ItemTopping.BreakSetID = breakSetId ORDER BY ItemID;
