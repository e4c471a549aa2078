CREATE PROCEDURE qryMMSCheckedListGroup_Insert(IN groupID BIGINT, IN checkedListID BIGINT)
INSERT IGNORE INTO CheckedListGroup (GroupID, CheckedListID) VALUES (groupID, checkedListID);
