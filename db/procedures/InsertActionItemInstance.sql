CREATE PROCEDURE InsertActionItemInstance(IN actionItemInstanceID INT, IN actionItemID INT, IN entityID BIGINT, IN actionItemDate DATETIME, IN status SMALLINT,
  IN connectedStatus SMALLINT, IN title VARCHAR(200), IN description VARCHAR(1000), IN notes VARCHAR(1000), IN originalDate DATETIME, IN isDerived BOOLEAN,
  IN derivedItemOffset INT, IN transactionSupplyOrderID BIGINT, IN transactionSalesOrderID BIGINT, IN flags INT)
-- An instance of the action item (under the id given, 0: a new one)
INSERT INTO ActionItemInstance (ActionItemInstanceID, ActionItemID, EntityID, ActionItemDate, Status, ConnectedStatus, Title, Description, Notes, OriginalDate, IsDerived,
  DerivedItemOffset, TransactionSupplyOrderID, TransactionSalesOrderID, Flags)
VALUES (NULLIF(actionItemInstanceID, 0), actionItemID, entityID, actionItemDate, status, connectedStatus, title, description, notes, originalDate, isDerived, derivedItemOffset,
  transactionSupplyOrderID, transactionSalesOrderID, flags);
