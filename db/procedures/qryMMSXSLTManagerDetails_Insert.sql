CREATE PROCEDURE qryMMSXSLTManagerDetails_Insert(IN xsltManagerId BIGINT, IN name VARCHAR(100), IN type VARCHAR(50), IN testValue VARCHAR(255))
INSERT INTO XSLTManagerDetails (XSLTManagerID, Name, Type, TestValue) VALUES (xsltManagerId, name, type, testValue);
