CREATE PROCEDURE qryMMSItemSubGroup_ListAll()
SELECT s.ItemSubGroupID, s.ItemSubGroup, s.Description, s.GroupID FROM ItemSubGroup s ORDER BY s.ItemSubGroup, s.ItemSubGroupID;
