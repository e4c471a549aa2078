DROP PROCEDURE IF EXISTS qryMMSXSLTManagerDetails_Update;
CREATE PROCEDURE qryMMSXSLTManagerDetails_Update(IN xSLTManagerDetailsID BIGINT, IN name VARCHAR(100), IN type VARCHAR(50), IN testValue VARCHAR(255))
UPDATE XSLTManagerDetails d SET d.Name = name, d.Type = type, d.TestValue = testValue WHERE d.XSLTManagerDetailsID = xSLTManagerDetailsID;
