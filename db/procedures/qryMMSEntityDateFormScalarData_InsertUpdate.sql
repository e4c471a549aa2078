CREATE PROCEDURE qryMMSEntityDateFormScalarData_InsertUpdate(IN entityID BIGINT, IN dateKey DATETIME, IN extraKey VARCHAR(100), IN stringValue TEXT, IN floatValue DOUBLE, IN integerValue INT, IN moneyValue DECIMAL(19,4))
INSERT INTO EntityDateFormScalarData (EntityID, DateKey, ExtraKey, StringValue, FloatValue, IntegerValue, MoneyValue) VALUES (entityID, dateKey, extraKey, stringValue, floatValue, integerValue, moneyValue)
ON DUPLICATE KEY UPDATE StringValue = VALUES(StringValue), FloatValue = VALUES(FloatValue), IntegerValue = VALUES(IntegerValue), MoneyValue = VALUES(MoneyValue);
