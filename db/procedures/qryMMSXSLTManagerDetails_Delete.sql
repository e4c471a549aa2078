DROP PROCEDURE IF EXISTS qryMMSXSLTManagerDetails_Delete;
CREATE PROCEDURE qryMMSXSLTManagerDetails_Delete(IN xSLTManagerDetailsID BIGINT)
DELETE d FROM XSLTManagerDetails d WHERE d.XSLTManagerDetailsID = xSLTManagerDetailsID;
