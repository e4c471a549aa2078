CREATE PROCEDURE qryMMSNumberRangeAccountsLink_GetByNumberRangeID(IN numberRangeID INT)
SELECT l.NumberRangeID, l.AccountsLinkID, r.LowerLimit, r.UpperLimit FROM NumberRangeAccountsLink l JOIN NumberRange r ON r.NumberRangeID = l.NumberRangeID WHERE l.NumberRangeID = numberRangeID;
