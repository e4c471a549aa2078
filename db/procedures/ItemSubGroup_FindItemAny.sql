CREATE PROCEDURE ItemSubGroup_FindItemAny(IN `group` VARCHAR(100))
SELECT s.* FROM ItemSubGroup s WHERE s.ItemSubGroup = `group`;
