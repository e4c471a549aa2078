CREATE PROCEDURE qryMMSEntityFee_ListByEntityIDFeeID(IN entityId BIGINT, IN feeId BIGINT)
SELECT f.* FROM EntityFee f WHERE f.EntityID = entityId AND f.FeeID = feeId ORDER BY f.`Date`;
