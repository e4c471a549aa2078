CREATE PROCEDURE qryMMSOrderCategory_ListOrderTab(IN itransaction_num BIGINT)
-- The categories (tabs) of the order's lines' items at the order's store, in category order.
SELECT DISTINCT c.OrderCategoryID, c.OrderCategory, c.SortOrder FROM TransactionSupplyOrder o
JOIN TransactionSupplyOrderDetail d ON d.iTransaction_num = o.iTransaction_num
JOIN EntityItem ei ON ei.EntityID = o.EntityID AND ei.ItemID = d.ItemID
JOIN OrderCategory c ON c.OrderCategoryID = ei.OrderCategoryID
WHERE o.iTransaction_num = itransaction_num ORDER BY c.SortOrder, c.OrderCategoryID;
