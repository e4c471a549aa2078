CREATE PROCEDURE qryMMSEnterpriseOrderDetail_ListByOrderID(IN orderId INT)
SELECT d.* FROM EnterpriseOrderDetail d WHERE d.EnterpriseOrderID = orderId ORDER BY d.EnterpriseOrderDetailID;
