DROP PROCEDURE IF EXISTS qryMMSIPOSProducts_LinkProductKeySalesItem;
DELIMITER //
CREATE PROCEDURE qryMMSIPOSProducts_LinkProductKeySalesItem(IN productKey INT, IN salesItemID BIGINT, IN removeCurrentProductKey BOOLEAN)
BEGIN
  -- the product the sales item had until now is dropped when asked, else left unlinked
  IF removeCurrentProductKey THEN
    DELETE p FROM IPOSProducts p WHERE p.SalesItemID = salesItemID AND p.ProductKey <> CAST(productKey AS CHAR);
  ELSE
    UPDATE IPOSProducts p SET p.SalesItemID = NULL WHERE p.SalesItemID = salesItemID AND p.ProductKey <> CAST(productKey AS CHAR);
  END IF;
  UPDATE IPOSProducts p SET p.SalesItemID = salesItemID WHERE p.ProductKey = CAST(productKey AS CHAR);
END//
DELIMITER ;
