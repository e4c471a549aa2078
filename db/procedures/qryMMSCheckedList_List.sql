CREATE PROCEDURE qryMMSCheckedList_List()
SELECT c.CheckedListID, c.Title, c.Description, c.ReportLinkName, c.Active FROM CheckedList c ORDER BY c.Title, c.CheckedListID;
