CREATE PROCEDURE qryMMSItemQty_OnOrderDecreaseWithAuthorisation(IN tX_num BIGINT, IN entityID BIGINT, IN authorisedBy VARCHAR(100))
-- Each item's quantity authorised on the store's supply order, in inventory units, comes off its quantity on order, noting who authorised it
UPDATE ItemQty q JOIN (SELECT d.ItemID, SUM(d.AuthorisedOrderQty * d.fConversionRate) AS Qty FROM TransactionSupplyOrder o
    JOIN TransactionSupplyOrderDetail d ON d.iTransaction_num = o.iTransaction_num WHERE o.iTransaction_num = tX_num AND o.EntityID = entityID GROUP BY d.ItemID) s ON s.ItemID = q.ItemID
SET q.fOnOrder_qty = q.fOnOrder_qty - s.Qty, q.AuthorisedBy = authorisedBy
WHERE q.EntityID = entityID;
