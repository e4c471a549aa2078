CREATE PROCEDURE qryMMSCheckedListCorrectiveAction_ListByCheckedListID(IN checkedListID INT)
SELECT a.* FROM CheckedListCorrectiveAction a WHERE a.CheckedListID = checkedListID ORDER BY a.CheckedListCorrectiveActionID;
