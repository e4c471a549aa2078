CREATE PROCEDURE qryMMSIPOSProducts_GetBySalesItemID(IN salesItemID BIGINT)
SELECT p.* FROM IPOSProducts p WHERE p.SalesItemID = salesItemID ORDER BY p.IPOSProductsID;
