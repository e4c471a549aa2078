CREATE PROCEDURE qryMMSInventoryItem_GetByIDWithCostClassification(IN itemId BIGINT)
SELECT i.ItemID, p.Name AS ProductCostClassification
FROM Item i
LEFT JOIN InventoryItemProductCostClassification l ON l.ItemID = i.ItemID
LEFT JOIN ProductCostClassification p ON p.ProductCostClassificationID = l.ProductCostClassificationID
WHERE i.ItemID = itemId;
