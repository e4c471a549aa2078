CREATE PROCEDURE qryMMSCustomerInformationExtended_ListByCustomerID(IN customerInformationId BIGINT)
  SELECT c.CustomerInformationID, c.EntityID, c.TenantID FROM CustomerInformation c WHERE c.CustomerInformationID = customerInformationId;
