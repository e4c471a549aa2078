CREATE PROCEDURE qryMMSPettyCashType_ListAll()
  SELECT t.PettyCashTypeID, t.Description FROM PettyCashType t ORDER BY t.PettyCashTypeID;
