CREATE PROCEDURE qryMMSVendorDistributionMethod_Update(IN vendorDistributionMethodID BIGINT, IN vendorID BIGINT, IN vendorDistributionType INT, IN address VARCHAR(500), IN loginUsername VARCHAR(100), IN loginPassword VARCHAR(100), IN fileName VARCHAR(255), IN port INT, IN active BOOLEAN,
  IN ediMapping SMALLINT, IN ediItemTypeCode TINYINT UNSIGNED, IN ediAcknowledgementRequired BOOLEAN, IN ediIncludePRI BOOLEAN)
UPDATE VendorDistributionMethod m SET m.VendorID = vendorID, m.VendorDistributionType = vendorDistributionType, m.Address = address, m.LoginUsername = loginUsername, m.LoginPassword = loginPassword,
  m.FileName = fileName, m.Port = port, m.Active = active, m.EdiMapping = ediMapping, m.EdiItemTypeCode = ediItemTypeCode, m.EdiAcknowledgementRequired = ediAcknowledgementRequired, m.EdiIncludePRI = ediIncludePRI
WHERE m.VendorDistributionMethodID = vendorDistributionMethodID;
