CREATE PROCEDURE qryRENVATECBlanketOrder_GetByEntityIDVendorIDExternalNo(IN entityID BIGINT, IN vendorID BIGINT, IN externalNo VARCHAR(50))
SELECT b.BlanketOrderID, b.EntityID, b.VendorID, b.StartDate, b.EndDate, b.Amount, b.ExternalNo FROM BlanketOrder b
WHERE b.EntityID = entityID AND b.VendorID = vendorID AND b.ExternalNo = externalNo ORDER BY b.BlanketOrderID;
