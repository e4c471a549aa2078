CREATE PROCEDURE qryMMSPosCodeTranslation_GetPosCodeID(IN posPollID BIGINT, IN systemCode VARCHAR(50))
SELECT t.POSCodeID FROM PosCodeTranslation t WHERE t.PollPOSID = posPollID AND t.SystemCode = systemCode ORDER BY t.PosCodeTranslationID;
