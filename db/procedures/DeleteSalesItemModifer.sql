DELIMITER //
CREATE PROCEDURE DeleteSalesItemModifer(IN modifierMappingId BIGINT)
BEGIN
  DELETE d FROM EntityAccSystemSalesItemModifierMappingDetail d WHERE d.EntityAccSystemSalesItemModifierMappingID = modifierMappingId;
  DELETE m FROM EntityAccSystemSalesItemModifierMapping m WHERE m.EntityAccSystemSalesItemModifierMappingID = modifierMappingId;
END//
DELIMITER ;
