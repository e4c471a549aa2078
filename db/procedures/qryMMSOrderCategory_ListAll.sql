CREATE PROCEDURE qryMMSOrderCategory_ListAll()
SELECT c.OrderCategoryID, c.OrderCategory, c.SortOrder FROM OrderCategory c ORDER BY c.SortOrder, c.OrderCategoryID;
