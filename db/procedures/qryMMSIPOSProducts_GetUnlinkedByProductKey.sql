CREATE PROCEDURE qryMMSIPOSProducts_GetUnlinkedByProductKey(IN productKey INT)
SELECT p.* FROM IPOSProducts p WHERE p.ProductKey = CAST(productKey AS CHAR) AND IFNULL(p.SalesItemID, 0) = 0 ORDER BY p.IPOSProductsID;
