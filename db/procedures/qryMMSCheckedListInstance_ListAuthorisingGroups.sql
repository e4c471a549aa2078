CREATE PROCEDURE qryMMSCheckedListInstance_ListAuthorisingGroups(IN checkedListInstanceID INT)
SELECT g.GroupID FROM CheckedListInstance i JOIN ActionItemInstance ai ON ai.ActionItemInstanceID = i.ActionItemInstanceID JOIN ActionItem a ON a.ActionItemID = ai.ActionItemID
JOIN CheckedListGroup g ON g.CheckedListID = a.CheckedListID WHERE i.CheckedListInstanceID = checkedListInstanceID ORDER BY g.GroupID;
