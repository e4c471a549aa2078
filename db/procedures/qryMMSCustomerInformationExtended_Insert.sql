DELIMITER //
CREATE PROCEDURE qryMMSCustomerInformationExtended_Insert(IN customerInformationID BIGINT, IN entityID BIGINT, IN tenantID BIGINT)
BEGIN
  INSERT INTO CustomerInformation (CustomerInformationID, EntityID, TenantID) VALUES (NULLIF(customerInformationID, 0), entityID, tenantID);
  SELECT LAST_INSERT_ID();
END//
DELIMITER ;
