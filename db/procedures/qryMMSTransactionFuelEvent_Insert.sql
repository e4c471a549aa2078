DELIMITER $$
CREATE PROCEDURE qryMMSTransactionFuelEvent_Insert(IN entityId BIGINT, IN eventTypeId SMALLINT, IN eventCategory VARCHAR(50), IN salesItemId BIGINT, IN entityTankId BIGINT, IN entityPumpId BIGINT,
  IN transactionTime DATETIME, IN businessDay DATETIME, IN `value` DECIMAL(19,4), IN oldValue DECIMAL(19,4), IN eventDetail VARCHAR(500), IN operatorId BIGINT)
BEGIN
  INSERT INTO TransactionFuelEvent (EntityID, EventTypeID, EventCategory, SalesItemID, EntityTankID, EntityPumpID, TransactionTime, BusinessDay, `Value`, OldValue, EventDetail, OperatorID)
  VALUES (entityId, eventTypeId, eventCategory, salesItemId, entityTankId, entityPumpId, transactionTime, businessDay, `value`, oldValue, eventDetail, operatorId);
  SELECT LAST_INSERT_ID();
END$$
DELIMITER ;
