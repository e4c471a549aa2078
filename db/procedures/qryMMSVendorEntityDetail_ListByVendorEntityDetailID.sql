CREATE PROCEDURE qryMMSVendorEntityDetail_ListByVendorEntityDetailID(IN vendorEntityDetailID BIGINT)
SELECT d.VendorEntityDetailID, d.VendorID, d.EntityID, d.Territory, d.LocalID, d.DistributionType, d.Active FROM VendorEntityDetail d WHERE d.VendorEntityDetailID = vendorEntityDetailID;
