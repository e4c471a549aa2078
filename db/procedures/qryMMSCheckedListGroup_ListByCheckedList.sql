CREATE PROCEDURE qryMMSCheckedListGroup_ListByCheckedList(IN checkedListID INT)
SELECT g.GroupID, g.CheckedListID FROM CheckedListGroup g WHERE g.CheckedListID = checkedListID ORDER BY g.GroupID;
