CREATE PROCEDURE qryMMSNumberRangeAccountsLink_GetByNumberRangeType(IN numberRangeType SMALLINT)
SELECT l.NumberRangeID, l.AccountsLinkID, r.LowerLimit, r.UpperLimit FROM NumberRangeAccountsLink l JOIN NumberRange r ON r.NumberRangeID = l.NumberRangeID
WHERE r.NumberRangeTypeID = numberRangeType ORDER BY l.NumberRangeID;
