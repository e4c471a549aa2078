CREATE PROCEDURE qryMMSEnterpriseOrder_Update(IN orderId INT, IN isSubmitted BOOLEAN, IN isCancelled BOOLEAN, IN deliveryDate DATETIME, IN cutoffTime DATETIME, IN submittedBy VARCHAR(100))
UPDATE EnterpriseOrder e SET e.IsSubmitted = isSubmitted, e.IsCancelled = isCancelled, e.DeliveryDate = deliveryDate, e.CutoffTime = cutoffTime, e.SubmittedBy = submittedBy
WHERE e.EnterpriseOrderID = orderId;
