CREATE PROCEDURE qryMMSCustomerInformation_CountByName(IN entityId BIGINT, IN customerName VARCHAR(200))
  SELECT COUNT(*) FROM CustomerInformation c WHERE c.EntityID = entityId AND c.CustomerName = customerName;
