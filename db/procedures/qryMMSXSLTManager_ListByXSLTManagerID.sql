CREATE PROCEDURE qryMMSXSLTManager_ListByXSLTManagerID(IN xsltManagerId BIGINT)
SELECT XSLTManager.XSLTManagerID, XSLTManager.Name, XSLTManager.Description, XSLTManager.FileName, XSLTManager.StoredProcedure, XSLTManager.ServiceMethod, XSLTManager.LimitPerFile, XSLTManager.CheckExportStatus FROM XSLTManager WHERE XSLTManager.XSLTManagerID = xsltManagerId;
