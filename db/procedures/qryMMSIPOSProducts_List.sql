CREATE PROCEDURE qryMMSIPOSProducts_List(IN entityID INT)
-- the products of the sales items that the store sells on iPOS
SELECT p.*, e.Active AS EntityActive FROM IPOSProducts p JOIN IposProductsEntity e ON e.SalesItemID = p.SalesItemID WHERE e.EntityID = entityID ORDER BY p.DisplayOrder, p.ProductKey;
