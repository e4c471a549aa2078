CREATE TABLE XSLTManagerDetails (
  XSLTManagerDetailsID BIGINT AUTO_INCREMENT PRIMARY KEY,
  XSLTManagerID BIGINT NOT NULL,
  Name VARCHAR(100) NOT NULL,
  Type VARCHAR(50) NOT NULL,
  TestValue VARCHAR(255)
);
INSERT INTO XSLTManagerDetails (XSLTManagerDetailsID, XSLTManagerID, Name, Type) VALUES
  (170000, 170000, '@entityId', 'entityId'), (170001, 170001, '@entityId', 'entityId'), (170002, 170002, '@entityId', 'entityId');
