CREATE PROCEDURE qryMMSCheckedListInstance_Get(IN checkedListInstanceID INT)
SELECT i.* FROM CheckedListInstance i WHERE i.CheckedListInstanceID = checkedListInstanceID;
