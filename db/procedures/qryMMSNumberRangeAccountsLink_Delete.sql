CREATE PROCEDURE qryMMSNumberRangeAccountsLink_Delete(IN numberRangeID BIGINT)
DELETE l FROM NumberRangeAccountsLink l WHERE l.NumberRangeID = numberRangeID;
