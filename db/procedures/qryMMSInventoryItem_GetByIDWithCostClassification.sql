CREATE PROCEDURE qryMMSInventoryItem_GetByIDWithCostClassification(IN itemId BIGINT)
SELECT itemId AS ItemID, p.Name AS ProductCostClassification
FROM (SELECT itemId AS ItemID) i
LEFT JOIN InventoryItemProductCostClassification l ON l.ItemID = i.ItemID
LEFT JOIN ProductCostClassification p ON p.ProductCostClassificationID = l.ProductCostClassificationID;
