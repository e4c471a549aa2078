CREATE PROCEDURE qryMMSPosCodeTranslation_GetSytemCode(IN posPollID BIGINT, IN posCodeID BIGINT)
SELECT t.SystemCode FROM PosCodeTranslation t WHERE t.PollPOSID = posPollID AND t.POSCodeID = posCodeID ORDER BY t.PosCodeTranslationID;
