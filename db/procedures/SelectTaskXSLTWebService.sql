CREATE PROCEDURE SelectTaskXSLTWebService(IN taskXSLTWebServiceID INT)
SELECT w.* FROM TaskXSLTWebService w WHERE w.TaskXSLTWebServiceID = taskXSLTWebServiceID;
