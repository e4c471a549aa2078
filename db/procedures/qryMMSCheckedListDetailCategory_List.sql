CREATE PROCEDURE qryMMSCheckedListDetailCategory_List()
SELECT c.CheckedListDetailCategoryID, c.Category FROM CheckedListDetailCategory c ORDER BY c.Category;
