CREATE PROCEDURE qryMMSXSLTManager_Delete(IN xsltManagerId BIGINT)
DELETE FROM XSLTManager WHERE XSLTManager.XSLTManagerID = xsltManagerId;
