CREATE TABLE IF NOT EXISTS CustomerCommunication (
  CustomerCommunicationID INT AUTO_INCREMENT PRIMARY KEY,
  CustomerInformationID BIGINT NOT NULL,
  CommunicationType INT NOT NULL,
  CommunicationDate DATETIME NOT NULL
);
