CREATE PROCEDURE qryMMSCheckedListActionItem_SelectByActionItemID(IN actionItemID INT)
SELECT a.ActionItemID, a.Title AS ActionItemTitle, c.CheckedListID, c.Title, c.Description, c.ReportLinkName, c.Active FROM ActionItem a JOIN CheckedList c ON c.CheckedListID = a.CheckedListID
WHERE a.ActionItemID = actionItemID;
