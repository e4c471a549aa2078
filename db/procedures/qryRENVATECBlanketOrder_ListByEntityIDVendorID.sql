CREATE PROCEDURE qryRENVATECBlanketOrder_ListByEntityIDVendorID(IN entityID BIGINT, IN vendorID BIGINT)
SELECT b.BlanketOrderID, b.EntityID, b.VendorID, b.StartDate, b.EndDate, b.Amount, b.ExternalNo FROM BlanketOrder b
WHERE b.EntityID = entityID AND b.VendorID = vendorID ORDER BY b.StartDate, b.BlanketOrderID;
