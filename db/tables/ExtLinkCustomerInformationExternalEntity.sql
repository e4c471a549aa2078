CREATE TABLE IF NOT EXISTS ExtLinkCustomerInformationExternalEntity (
  CustomerInformationID BIGINT PRIMARY KEY,
  ExternalEntityID INT NOT NULL
);
