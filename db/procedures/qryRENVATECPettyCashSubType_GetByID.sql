CREATE PROCEDURE qryRENVATECPettyCashSubType_GetByID(IN pettyCashSubTypeID INT)
SELECT t.* FROM PettyCashSubType t WHERE t.PettyCashSubTypeID = pettyCashSubTypeID;
