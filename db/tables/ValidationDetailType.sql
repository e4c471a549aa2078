CREATE TABLE ValidationDetailType (
  ValidationDetailTypeID BIGINT AUTO_INCREMENT PRIMARY KEY,
  PollPOSID BIGINT,
  Code VARCHAR(50) NOT NULL,
  ValidationCode VARCHAR(50),
  Description VARCHAR(200),
  DisplayOrder INT NOT NULL DEFAULT 0,
  Visible BOOLEAN,
  CreateDate DATETIME
);
