CREATE PROCEDURE UpdateActionItemInstance(IN actionItemInstanceID INT, IN actionItemID INT, IN entityID BIGINT, IN actionItemDate DATETIME, IN status SMALLINT,
  IN connectedStatus SMALLINT, IN title VARCHAR(200), IN description VARCHAR(1000), IN notes VARCHAR(1000), IN originalDate DATETIME, IN isDerived BOOLEAN,
  IN derivedItemOffset INT, IN transactionSupplyOrderID BIGINT, IN transactionSalesOrderID BIGINT, IN flags INT)
UPDATE ActionItemInstance i SET i.ActionItemID = actionItemID, i.EntityID = entityID, i.ActionItemDate = actionItemDate, i.Status = status,
  i.ConnectedStatus = connectedStatus, i.Title = title, i.Description = description, i.Notes = notes, i.OriginalDate = originalDate, i.IsDerived = isDerived,
  i.DerivedItemOffset = derivedItemOffset, i.TransactionSupplyOrderID = transactionSupplyOrderID, i.TransactionSalesOrderID = transactionSalesOrderID, i.Flags = flags
WHERE i.ActionItemInstanceID = actionItemInstanceID;
