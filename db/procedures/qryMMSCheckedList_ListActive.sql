CREATE PROCEDURE qryMMSCheckedList_ListActive()
SELECT c.CheckedListID, c.Title, c.Description, c.ReportLinkName, c.Active FROM CheckedList c WHERE c.Active ORDER BY c.Title, c.CheckedListID;
