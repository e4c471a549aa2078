CREATE PROCEDURE qryMMSTransactionStockCountLocation_Select_AllGroups_BySubGroup_OrderByTravelPath_Multi(IN id BIGINT, IN locationID BIGINT, IN stillToAppliedOnly BOOLEAN, IN changeMode BOOLEAN, IN subGroupID BIGINT)
CALL TransactionStockCountLocation_SelectLines(id, locationID, stillToAppliedOnly, changeMode, 0, subGroupID, TRUE);
