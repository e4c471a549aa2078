CREATE PROCEDURE qryMMSIPOSProducts_CheckProductKey(IN productKey INT, IN excludeProductKey INT)
SELECT COUNT(*) FROM IPOSProducts p WHERE p.ProductKey = CAST(productKey AS CHAR) AND p.ProductKey <> CAST(excludeProductKey AS CHAR);
