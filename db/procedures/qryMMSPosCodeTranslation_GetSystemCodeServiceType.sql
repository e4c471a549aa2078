CREATE PROCEDURE qryMMSPosCodeTranslation_GetSystemCodeServiceType(IN posPollID BIGINT, IN posCodeID BIGINT)
SELECT t.SystemCode, t.ServiceTypeId FROM PosCodeTranslation t WHERE t.PollPOSID = posPollID AND t.POSCodeID = posCodeID ORDER BY t.PosCodeTranslationID;
