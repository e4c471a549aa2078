CREATE PROCEDURE qryMMSPOSSTMSalesItem_ListBySalesItemID(IN salesItemID BIGINT)
SELECT s.* FROM POSSTMSalesItem s WHERE s.SalesItemID = salesItemID;
