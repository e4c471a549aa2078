CREATE PROCEDURE qryMMSCheckedList_SelectCheckedListByID(IN checkedListID INT)
SELECT c.CheckedListID, c.Title, c.Description, c.ReportLinkName, c.Active FROM CheckedList c WHERE c.CheckedListID = checkedListID;
