CREATE PROCEDURE qryMMSItemFormInstance_Get(IN itemID BIGINT, IN formID INT)
SELECT i.ItemFormInstanceID, i.ItemID, i.FormID, i.Version, i.Contents, f.Name, f.ZoomFactor FROM ItemFormInstance i JOIN Form f ON f.FormID = i.FormID WHERE i.ItemID = itemID AND i.FormID = formID;
