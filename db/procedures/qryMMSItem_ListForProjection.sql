CREATE PROCEDURE qryMMSItem_ListForProjection()
-- The items forecast.
SELECT i.*, i.ItemGroupID AS GroupID, i.ItemSubGroupID AS SubGroupID FROM Item i WHERE i.PerformForecast <> 0 ORDER BY i.ItemCode;
