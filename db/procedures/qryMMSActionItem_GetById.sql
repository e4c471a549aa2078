CREATE PROCEDURE qryMMSActionItem_GetById(IN actionItemID INT)
SELECT a.* FROM ActionItem a WHERE a.ActionItemID = actionItemID;
