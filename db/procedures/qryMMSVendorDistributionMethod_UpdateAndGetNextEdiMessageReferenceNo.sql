DELIMITER //
CREATE PROCEDURE qryMMSVendorDistributionMethod_UpdateAndGetNextEdiMessageReferenceNo(IN vendorDistributionMethodID BIGINT, OUT ediMessageReferenceNo BIGINT)
BEGIN
  UPDATE VendorDistributionMethod m SET m.EdiMessageReferenceNo = m.EdiMessageReferenceNo + 1 WHERE m.VendorDistributionMethodID = vendorDistributionMethodID;
  SELECT m.EdiMessageReferenceNo INTO ediMessageReferenceNo FROM VendorDistributionMethod m WHERE m.VendorDistributionMethodID = vendorDistributionMethodID;
END//
DELIMITER ;
