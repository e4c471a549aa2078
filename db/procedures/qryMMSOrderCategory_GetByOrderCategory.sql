CREATE PROCEDURE qryMMSOrderCategory_GetByOrderCategory(IN orderCat VARCHAR(100))
SELECT c.OrderCategoryID, c.OrderCategory, c.SortOrder FROM OrderCategory c WHERE c.OrderCategory = orderCat ORDER BY c.OrderCategoryID;
