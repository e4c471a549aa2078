CREATE PROCEDURE ListTaskXSLTWebService()
SELECT w.* FROM TaskXSLTWebService w ORDER BY w.WebServiceType, w.TaskXSLTWebServiceID;
