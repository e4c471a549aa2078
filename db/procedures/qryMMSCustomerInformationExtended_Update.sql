-- the customer's store and tenant; a tenant's customer (EntityID sent as NULL, the lowest BIGINT) keeps its store, its external entity being linked apart
CREATE PROCEDURE qryMMSCustomerInformationExtended_Update(IN customerInformationID BIGINT, IN entityID BIGINT, IN tenantID BIGINT)
  UPDATE CustomerInformation c SET c.EntityID = COALESCE(entityID, c.EntityID), c.TenantID = tenantID
  WHERE c.CustomerInformationID = customerInformationID;
