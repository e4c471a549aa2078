-- Open stores that have no items yet, to which the order guide rules have not been applied.
CREATE PROCEDURE qryMMSEntity_ListNewStoresForOrderGuideRules()
SELECT e.EntityID, e.Entity, e.Status FROM Entity e
WHERE IFNULL(e.StoreNumber, '') <> '' AND IFNULL(e.Status, 2) NOT IN (3, 4) AND NOT EXISTS (SELECT 1 FROM EntityItem ei WHERE ei.EntityID = e.EntityID)
ORDER BY e.EntityID;
