CREATE PROCEDURE qryMMSCheckedListGroup_Delete(IN groupID BIGINT, IN checkedListID BIGINT)
DELETE FROM CheckedListGroup WHERE CheckedListGroup.GroupID = groupID AND CheckedListGroup.CheckedListID = checkedListID;
