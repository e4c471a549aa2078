CREATE PROCEDURE qryMMSActionItem_GetByTypeZone(IN actionTypeID SMALLINT, IN zoneID INT)
SELECT a.* FROM ActionItem a WHERE a.ActionTypeID = actionTypeID AND a.ZoneID = zoneID AND a.Status = 0 ORDER BY a.ActionItemID;
