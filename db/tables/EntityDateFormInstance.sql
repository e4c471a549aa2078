CREATE TABLE EntityDateFormInstance (
  EntityDateFormInstanceID BIGINT AUTO_INCREMENT PRIMARY KEY,
  EntityID BIGINT NOT NULL,
  `Date` DATETIME NOT NULL,
  FormID INT NOT NULL,
  Version INT NOT NULL,
  Contents LONGTEXT,
  UNIQUE KEY (EntityID, `Date`, FormID)
);
