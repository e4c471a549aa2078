CREATE PROCEDURE qryMMSBankingFloatCount_CountByEntityID(IN entityId BIGINT)
SELECT COUNT(*) FROM BankingFloatCount f WHERE f.EntityID = entityId;
