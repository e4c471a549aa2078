CREATE PROCEDURE qryMMSXSLTManager_ListAllForList()
SELECT m.XSLTManagerID, m.Name, m.Description, m.StoredProcedure, m.FileName, m.Frequency, m.Active, m.UserAccess, m.ServiceMethod FROM XSLTManager m ORDER BY m.Name;
