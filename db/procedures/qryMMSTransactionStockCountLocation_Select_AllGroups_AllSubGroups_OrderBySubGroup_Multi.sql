CREATE PROCEDURE qryMMSTransactionStockCountLocation_Select_AllGroups_AllSubGroups_OrderBySubGroup_Multi(IN id BIGINT, IN locationID BIGINT, IN stillToAppliedOnly BOOLEAN, IN changeMode BOOLEAN)
CALL TransactionStockCountLocation_SelectLines(id, locationID, stillToAppliedOnly, changeMode, 0, 0, FALSE);
