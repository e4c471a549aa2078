CREATE PROCEDURE qryMMSDropDownList_FindItemAny(IN listID BIGINT, IN listItem VARCHAR(200))
SELECT d.DropDownListID, d.ListID, d.ListItem FROM DropDownList d WHERE d.ListID = listID AND d.ListItem = listItem ORDER BY d.DropDownListID;
