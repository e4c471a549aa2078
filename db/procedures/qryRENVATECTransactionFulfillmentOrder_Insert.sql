CREATE PROCEDURE qryRENVATECTransactionFulfillmentOrder_Insert(IN fulfillmentCentreID INT, IN transactionSupplyOrderID BIGINT, IN createDate DATETIME, IN fulfillmentStatus SMALLINT,
  IN approveDate DATETIME, IN approveBy VARCHAR(100), IN releaseDate DATETIME, IN releaseBy VARCHAR(100), IN pickDate DATETIME, IN pickBy VARCHAR(100), IN packDate DATETIME,
  IN packBy VARCHAR(100), IN dispatchDate DATETIME, IN dispatchBy VARCHAR(100), IN requiredPickDate DATETIME, IN requiredPackDate DATETIME, IN requiredDispatchDate DATETIME,
  IN transactionFulfillmentOrderID BIGINT)
-- A fulfillment order for the supply order's store (under the id given when it is not yet taken, else a new one); a date of MinValue means none
INSERT INTO TransactionFulfillmentOrder (TransactionFulfillmentOrderID, FulfillmentCentreID, TransactionSupplyOrderID, EntityID, CreateDate, FulfillmentStatus, ApproveDate, ApproveBy,
  ReleaseDate, ReleaseBy, PickDate, PickBy, PackDate, PackBy, DispatchDate, DispatchBy, RequiredPickDate, RequiredPackDate, RequiredDispatchDate)
SELECT IF(transactionFulfillmentOrderID > 0 AND NOT EXISTS (SELECT 1 FROM TransactionFulfillmentOrder x WHERE x.TransactionFulfillmentOrderID = transactionFulfillmentOrderID),
    transactionFulfillmentOrderID, NULL), fulfillmentCentreID, transactionSupplyOrderID, so.EntityID, NULLIF(createDate, '0001-01-01'), IFNULL(fulfillmentStatus, 0), NULLIF(approveDate, '0001-01-01'),
  approveBy, NULLIF(releaseDate, '0001-01-01'), releaseBy, NULLIF(pickDate, '0001-01-01'), pickBy, NULLIF(packDate, '0001-01-01'), packBy, NULLIF(dispatchDate, '0001-01-01'), dispatchBy,
  NULLIF(requiredPickDate, '0001-01-01'), NULLIF(requiredPackDate, '0001-01-01'), NULLIF(requiredDispatchDate, '0001-01-01')
FROM TransactionSupplyOrder so WHERE so.iTransaction_num = transactionSupplyOrderID;
