CREATE PROCEDURE ExtLinkCustomerInformationExternalEntity_Save(IN externalEntityID INT, IN customerInformationID BIGINT)
  INSERT INTO ExtLinkCustomerInformationExternalEntity (CustomerInformationID, ExternalEntityID) VALUES (customerInformationID, externalEntityID)
  ON DUPLICATE KEY UPDATE ExternalEntityID = externalEntityID;
