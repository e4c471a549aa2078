CREATE PROCEDURE qryMMSTransactionStockCountLocation_Select_ByGroup_AllSubGroups_OrderByTravelPath_Multi(IN id BIGINT, IN locationID BIGINT, IN stillToAppliedOnly BOOLEAN, IN changeMode BOOLEAN, IN groupID BIGINT)
CALL TransactionStockCountLocation_SelectLines(id, locationID, stillToAppliedOnly, changeMode, groupID, 0, TRUE);
