CREATE PROCEDURE qryMMSPOSCustomFunction_ListAll()
SELECT f.* FROM POSCustomFunction f ORDER BY f.PollPOSID, f.FunctionType, f.POSCustomFunctionID;
