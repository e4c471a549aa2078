CREATE PROCEDURE qryMMSVendorEntityDetail_Update(IN vendorEntityDetailID BIGINT, IN vendorID BIGINT, IN entityID BIGINT, IN territory VARCHAR(50), IN localID INT, IN distributionType INT, IN active BOOLEAN)
UPDATE VendorEntityDetail d SET d.VendorID = vendorID, d.EntityID = entityID, d.Territory = territory, d.LocalID = localID, d.DistributionType = distributionType, d.Active = active
WHERE d.VendorEntityDetailID = vendorEntityDetailID;
