CREATE PROCEDURE qryMMSEntityFee_GetByID(IN entityFeeId BIGINT)
SELECT f.* FROM EntityFee f WHERE f.EntityFeeId = entityFeeId;
