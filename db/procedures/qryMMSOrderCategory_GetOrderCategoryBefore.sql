CREATE PROCEDURE qryMMSOrderCategory_GetOrderCategoryBefore(IN orderCat VARCHAR(100))
SELECT b.OrderCategoryID, b.OrderCategory, b.SortOrder FROM OrderCategory c JOIN OrderCategory b ON b.SortOrder < c.SortOrder
WHERE c.OrderCategory = orderCat ORDER BY b.SortOrder DESC, b.OrderCategoryID DESC LIMIT 1;
