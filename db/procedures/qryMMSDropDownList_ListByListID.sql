CREATE PROCEDURE qryMMSDropDownList_ListByListID(IN listID BIGINT)
SELECT d.DropDownListID, d.ListID, d.ListItem FROM DropDownList d WHERE d.ListID = listID ORDER BY d.ListItem;
