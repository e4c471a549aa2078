CREATE PROCEDURE qryMMSEnterpriseOrderDetail_Update(IN EnterpriseOrderDetailID BIGINT, IN Quantity DECIMAL(18,4), IN EntityID BIGINT, IN ItemID BIGINT)
UPDATE EnterpriseOrderDetail d SET d.Quantity = Quantity WHERE d.EnterpriseOrderDetailID = EnterpriseOrderDetailID;
