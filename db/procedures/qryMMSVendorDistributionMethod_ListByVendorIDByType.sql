CREATE PROCEDURE qryMMSVendorDistributionMethod_ListByVendorIDByType(IN vendorID BIGINT, IN vendorDistributionType INT)
SELECT m.VendorDistributionMethodID, m.VendorID, m.VendorDistributionType, m.Address, m.LoginUsername, m.LoginPassword, m.FileName, m.Port, m.Active,
  m.EdiMapping, m.EdiItemTypeCode, m.EdiAcknowledgementRequired, m.EdiIncludePRI, m.EdiMessageReferenceNo
FROM VendorDistributionMethod m WHERE m.VendorID = vendorID AND m.VendorDistributionType = vendorDistributionType ORDER BY m.Active DESC, m.VendorDistributionMethodID;
