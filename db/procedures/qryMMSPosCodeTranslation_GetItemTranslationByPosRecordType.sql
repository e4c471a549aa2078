CREATE PROCEDURE qryMMSPosCodeTranslation_GetItemTranslationByPosRecordType(IN pollPosID BIGINT, IN posCodeID BIGINT, IN posRecordType VARCHAR(50))
SELECT t.* FROM PosCodeTranslation t WHERE t.PollPOSID = pollPosID AND t.POSCodeID = posCodeID AND t.TranslationType = 'Item' AND t.PosRecordType = posRecordType ORDER BY t.PosCodeTranslationID;
