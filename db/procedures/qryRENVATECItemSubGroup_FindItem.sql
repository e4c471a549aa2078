CREATE PROCEDURE qryRENVATECItemSubGroup_FindItem(IN id BIGINT, IN `group` VARCHAR(100))
SELECT s.* FROM ItemSubGroup s WHERE s.ItemSubGroup = `group` AND s.ItemSubGroupID <> id;
