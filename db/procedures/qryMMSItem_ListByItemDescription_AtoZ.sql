CREATE PROCEDURE qryMMSItem_ListByItemDescription_AtoZ(IN userID BIGINT)
-- Items in use at any store of the user, A to Z
SELECT i.ItemID, i.ItemCode, i.Description, CONCAT(i.ItemCode, ' : ', i.Description) AS ListItemText FROM Item i
WHERE EXISTS (SELECT 1 FROM EntityUser u JOIN EntityItem ei ON ei.EntityID = u.EntityID WHERE u.UserID = userID AND ei.ItemID = i.ItemID AND ei.InUse)
ORDER BY i.Description, i.ItemID;
