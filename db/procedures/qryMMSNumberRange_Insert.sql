CREATE PROCEDURE qryMMSNumberRange_Insert(IN numberRangeTypeID BIGINT, IN description VARCHAR(200), IN numberRangePrefix VARCHAR(20), IN lowerLimit VARCHAR(50), IN upperLimit VARCHAR(50), IN numberRangeID BIGINT)
-- a range without an id of its own is numbered by the table
INSERT INTO NumberRange (NumberRangeID, NumberRangeTypeID, Description, NumberRangePrefix, LowerLimit, UpperLimit)
VALUES (NULLIF(numberRangeID, 0), numberRangeTypeID, description, numberRangePrefix, lowerLimit, upperLimit);
