CREATE PROCEDURE qryMMSCombo_UpdateCost(IN comboId BIGINT, IN totalCost DOUBLE)
-- The combo sales item's unit cost
UPDATE SalesItem s SET s.SalesUnitCost = totalCost WHERE s.SalesItemID = comboId;
