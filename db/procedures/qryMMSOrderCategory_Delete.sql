CREATE PROCEDURE qryMMSOrderCategory_Delete(IN orderCategory VARCHAR(100))
DELETE FROM OrderCategory WHERE OrderCategory.OrderCategory = orderCategory;
