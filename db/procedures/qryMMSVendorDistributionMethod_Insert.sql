CREATE PROCEDURE qryMMSVendorDistributionMethod_Insert(IN vendorID BIGINT, IN vendorDistributionType INT, IN address VARCHAR(500), IN loginUsername VARCHAR(100), IN loginPassword VARCHAR(100), IN fileName VARCHAR(255), IN port INT, IN active BOOLEAN)
INSERT INTO VendorDistributionMethod (VendorID, VendorDistributionType, Address, LoginUsername, LoginPassword, FileName, Port, Active)
VALUES (vendorID, vendorDistributionType, address, loginUsername, loginPassword, fileName, port, active);
