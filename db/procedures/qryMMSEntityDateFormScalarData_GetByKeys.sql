CREATE PROCEDURE qryMMSEntityDateFormScalarData_GetByKeys(IN entityID BIGINT, IN dateKey DATETIME, IN extraKey VARCHAR(100))
SELECT d.EntityID, d.DateKey, d.ExtraKey, d.StringValue, d.FloatValue, d.IntegerValue, d.MoneyValue FROM EntityDateFormScalarData d WHERE d.EntityID = entityID AND d.DateKey = dateKey AND d.ExtraKey = extraKey;
