CREATE PROCEDURE qryMMSCheckedListDetail_ListByCheckedListID(IN checkedListID INT)
SELECT d.* FROM CheckedListDetail d WHERE d.CheckedListID = checkedListID ORDER BY d.SortOrder, d.CheckedListDetailID;
