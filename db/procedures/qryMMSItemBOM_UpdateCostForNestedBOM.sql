CREATE PROCEDURE qryMMSItemBOM_UpdateCostForNestedBOM(IN bomID BIGINT)
-- The BOMs that use this BOM as a line, each named by its id, for their costs to be updated in turn.
SELECT DISTINCT l.BOMID AS ItemBOMID FROM ItemBOM l WHERE l.ItemID = bomID AND l.BOMID <> bomID ORDER BY l.BOMID;
