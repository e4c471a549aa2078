-- the store's pumps of the day whose variance, either way, is over the limit
CREATE PROCEDURE GetVarianceOverLimitCount(IN entityID BIGINT, IN businessDay DATETIME, IN `limit` DECIMAL(19,4))
  SELECT COUNT(*) FROM EntityFuelPumpRecon r WHERE r.EntityID = entityID AND r.BusinessDay = businessDay AND ABS(IFNULL(r.Variance, 0)) > `limit`;
