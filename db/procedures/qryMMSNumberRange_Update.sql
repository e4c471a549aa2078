CREATE PROCEDURE qryMMSNumberRange_Update(IN numberRangeID BIGINT, IN numberRangeTypeID BIGINT, IN description VARCHAR(200), IN numberRangePrefix VARCHAR(20), IN lowerLimit VARCHAR(50), IN upperLimit VARCHAR(50), IN currentValue DECIMAL(19,4))
UPDATE NumberRange r SET r.NumberRangeTypeID = numberRangeTypeID, r.Description = description, r.NumberRangePrefix = numberRangePrefix, r.LowerLimit = lowerLimit, r.UpperLimit = upperLimit, r.CurrentValue = currentValue
WHERE r.NumberRangeID = numberRangeID;
