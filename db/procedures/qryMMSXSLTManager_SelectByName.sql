CREATE PROCEDURE qryMMSXSLTManager_SelectByName(IN xsltName VARCHAR(100))
SELECT XSLTManager.XSLTManagerID, XSLTManager.Name, XSLTManager.FileName, XSLTManager.StoredProcedure FROM XSLTManager WHERE XSLTManager.Name = xsltName;
