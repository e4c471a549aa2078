CREATE TABLE IF NOT EXISTS DataInquiryRequest (
  RequestNumber BIGINT AUTO_INCREMENT PRIMARY KEY,
  EntityID BIGINT NOT NULL,
  BusinessDay DATETIME NOT NULL,
  ClerkID INT,
  StartTime DATETIME,
  EndTime DATETIME,
  RequestStatus INT NOT NULL,
  RequestedData TEXT,
  DataXml LONGTEXT
);
