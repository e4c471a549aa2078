CREATE PROCEDURE qryMMSNumberRange_Delete(IN numberRangeID BIGINT)
DELETE r FROM NumberRange r WHERE r.NumberRangeID = numberRangeID;
