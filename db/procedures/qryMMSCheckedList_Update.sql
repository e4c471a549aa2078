CREATE PROCEDURE qryMMSCheckedList_Update(IN checkedListID BIGINT, IN title VARCHAR(200), IN description VARCHAR(1000), IN reportLinkName VARCHAR(200), IN active BOOLEAN)
UPDATE CheckedList c SET c.Title = title, c.Description = description, c.ReportLinkName = reportLinkName, c.Active = active WHERE c.CheckedListID = checkedListID;
