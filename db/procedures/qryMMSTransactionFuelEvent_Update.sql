CREATE PROCEDURE qryMMSTransactionFuelEvent_Update(IN transactionFuelEventId BIGINT, IN entityId BIGINT, IN eventTypeId SMALLINT, IN eventCategory VARCHAR(50), IN salesItemId BIGINT, IN entityTankId BIGINT,
  IN entityPumpId BIGINT, IN transactionTime DATETIME, IN businessDay DATETIME, IN `value` DECIMAL(19,4), IN oldValue DECIMAL(19,4), IN eventDetail VARCHAR(500), IN operatorId BIGINT)
UPDATE TransactionFuelEvent f SET f.EntityID = entityId, f.EventTypeID = eventTypeId, f.EventCategory = eventCategory, f.SalesItemID = salesItemId, f.EntityTankID = entityTankId,
  f.EntityPumpID = entityPumpId, f.TransactionTime = transactionTime, f.BusinessDay = businessDay, f.`Value` = `value`, f.OldValue = oldValue, f.EventDetail = eventDetail, f.OperatorID = operatorId
WHERE f.TransactionFuelEventID = transactionFuelEventId;
