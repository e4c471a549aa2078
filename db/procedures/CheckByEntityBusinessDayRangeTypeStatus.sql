CREATE PROCEDURE CheckByEntityBusinessDayRangeTypeStatus(IN entityId BIGINT, IN start DATETIME, IN endValue DATETIME, IN x_Read INT, IN active INT)
SELECT COUNT(*) FROM BusinessDay b WHERE b.EntityID = entityId AND b.BusinessDay BETWEEN start AND endValue AND b.BusinessDayType = x_Read AND b.BusinessDayStatus = active;
