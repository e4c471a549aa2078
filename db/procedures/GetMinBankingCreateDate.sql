CREATE PROCEDURE GetMinBankingCreateDate(IN entityId BIGINT)
-- the store's first banking day: no banking is made for a day before it
SELECT MIN(DATE(b.CreateDate)) FROM Banking b WHERE b.EntityID = entityId;
