CREATE PROCEDURE qryMMSPosCodeTranslation_GetMediaTranslations(IN pollPosID BIGINT, IN posCodeID BIGINT)
SELECT t.* FROM PosCodeTranslation t WHERE t.PollPOSID = pollPosID AND t.POSCodeID = posCodeID AND t.TranslationType = 'Media' ORDER BY t.PosCodeTranslationID;
