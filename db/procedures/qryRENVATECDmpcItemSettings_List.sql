DROP PROCEDURE IF EXISTS qryRENVATECDmpcItemSettings_List;
CREATE PROCEDURE qryRENVATECDmpcItemSettings_List(IN entityId BIGINT)
SELECT d.* FROM DmpcItemSettings d WHERE d.EntityID = entityId ORDER BY d.SortOrder, d.ItemID;
