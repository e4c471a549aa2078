CREATE PROCEDURE qryMMSNumberRanges_List()
SELECT r.* FROM NumberRange r ORDER BY r.NumberRangeTypeID, r.NumberRangeID;
