DROP PROCEDURE IF EXISTS qryMMSXSLTManagerDetails_UpdateValue;
CREATE PROCEDURE qryMMSXSLTManagerDetails_UpdateValue(IN xSLTManagerDetailsID BIGINT, IN testValue VARCHAR(255))
UPDATE XSLTManagerDetails d SET d.TestValue = testValue WHERE d.XSLTManagerDetailsID = xSLTManagerDetailsID;
