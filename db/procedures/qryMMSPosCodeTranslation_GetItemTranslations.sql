CREATE PROCEDURE qryMMSPosCodeTranslation_GetItemTranslations(IN pollPosID BIGINT, IN posCodeID BIGINT)
SELECT t.* FROM PosCodeTranslation t WHERE t.PollPOSID = pollPosID AND t.POSCodeID = posCodeID AND t.TranslationType = 'Item' ORDER BY t.PosCodeTranslationID;
