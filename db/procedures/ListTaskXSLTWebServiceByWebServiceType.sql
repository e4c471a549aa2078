CREATE PROCEDURE ListTaskXSLTWebServiceByWebServiceType(IN webServiceType VARCHAR(100))
SELECT w.* FROM TaskXSLTWebService w WHERE w.WebServiceType = webServiceType ORDER BY w.TaskXSLTWebServiceID;
