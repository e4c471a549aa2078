CREATE PROCEDURE qryRENVATECRemittance_GetEntityFeeDetailsForDateRange(IN entityID BIGINT, IN feeID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
WITH RECURSIVE days (Day) AS (SELECT CAST(startDate AS DATE) UNION ALL SELECT d.Day + INTERVAL 1 DAY FROM days d WHERE d.Day < CAST(endDate AS DATE))
SELECT CAST(d.Day AS DATETIME) AS `Date`, f.EntityFeeId, f.EntityID, f.FeeID, f.FeeTitle, f.FeeTypeID, COALESCE(f.CurrentFee, f.Fee) AS CurrentFee, f.IsInConcession, f.ConcEntityFeeID, f.ConcStartDate
FROM days d JOIN EntityFee f ON f.EntityFeeId = (SELECT g.EntityFeeId FROM EntityFee g WHERE g.EntityID = entityID AND g.FeeID = feeID AND (g.`Date` IS NULL OR g.`Date` <= d.Day) ORDER BY g.`Date` DESC LIMIT 1)
ORDER BY d.Day;
