CREATE PROCEDURE qryMMSTransactionStockCountLocation_Select_ListForDisplay(IN id BIGINT, IN locationID BIGINT, IN stillToAppliedOnly BOOLEAN, IN changeMode BOOLEAN, IN groupID BIGINT, IN subGroupID BIGINT)
CALL TransactionStockCountLocation_SelectLines(id, locationID, stillToAppliedOnly, changeMode, groupID, subGroupID, FALSE);
