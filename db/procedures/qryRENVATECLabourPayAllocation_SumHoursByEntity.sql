DROP PROCEDURE IF EXISTS qryRENVATECLabourPayAllocation_SumHoursByEntity;
CREATE PROCEDURE qryRENVATECLabourPayAllocation_SumHoursByEntity(IN entityId BIGINT, IN tradingStartDate DATETIME, IN tradingEndDate DATETIME)
-- the hours allocated to pay for the entity's trading days in the range (0 when none)
SELECT IFNULL(SUM(p.Hours), 0) AS Hours FROM LabourPay p
WHERE p.EntityID = entityId AND p.TradingDay >= tradingStartDate AND p.TradingDay <= tradingEndDate;
