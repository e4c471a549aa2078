CREATE PROCEDURE qryMMSNumberRangeAccountsLinks_List()
SELECT l.NumberRangeID, l.AccountsLinkID, r.LowerLimit, r.UpperLimit FROM NumberRangeAccountsLink l JOIN NumberRange r ON r.NumberRangeID = l.NumberRangeID ORDER BY l.NumberRangeID;
