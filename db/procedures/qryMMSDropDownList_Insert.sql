CREATE PROCEDURE qryMMSDropDownList_Insert(IN listID BIGINT, IN listItem VARCHAR(200))
INSERT INTO DropDownList (ListID, ListItem) VALUES (listID, listItem);
