CREATE PROCEDURE qryMMSCheckedListInstanceDetail_ListByCheckedListInstanceID(IN checkedListInstanceID INT)
SELECT d.* FROM CheckedListInstanceDetail d WHERE d.CheckedListInstanceID = checkedListInstanceID ORDER BY d.SortOrder, d.CheckedListInstanceDetailID;
