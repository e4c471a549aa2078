CREATE PROCEDURE qryMMSItem_ListLike(IN textToMatch VARCHAR(255))
SELECT i.ItemID, i.ItemCode, i.Description FROM Item i WHERE i.ItemCode LIKE CONCAT(textToMatch, '%') OR i.Description LIKE CONCAT(textToMatch, '%') ORDER BY i.ItemCode;
