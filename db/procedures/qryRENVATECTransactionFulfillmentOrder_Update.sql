CREATE PROCEDURE qryRENVATECTransactionFulfillmentOrder_Update(IN transactionFulfillmentOrderID BIGINT, IN fulfillmentCentreID INT, IN transactionSupplyOrderID BIGINT, IN createDate DATETIME, IN fulfillmentStatus SMALLINT,
  IN rejectDate DATETIME, IN rejectBy VARCHAR(100), IN approveDate DATETIME, IN approveBy VARCHAR(100), IN releaseDate DATETIME, IN releaseBy VARCHAR(100), IN pickDate DATETIME, IN pickBy VARCHAR(100),
  IN packDate DATETIME, IN packBy VARCHAR(100), IN dispatchDate DATETIME, IN dispatchBy VARCHAR(100), IN requiredPickDate DATETIME, IN requiredPackDate DATETIME, IN requiredDispatchDate DATETIME)
UPDATE TransactionFulfillmentOrder o SET o.FulfillmentCentreID = fulfillmentCentreID, o.TransactionSupplyOrderID = transactionSupplyOrderID, o.CreateDate = createDate, o.FulfillmentStatus = fulfillmentStatus,
  o.RejectDate = rejectDate, o.RejectBy = rejectBy, o.ApproveDate = approveDate, o.ApproveBy = approveBy, o.ReleaseDate = releaseDate, o.ReleaseBy = releaseBy, o.PickDate = pickDate, o.PickBy = pickBy,
  o.PackDate = packDate, o.PackBy = packBy, o.DispatchDate = dispatchDate, o.DispatchBy = dispatchBy, o.RequiredPickDate = requiredPickDate, o.RequiredPackDate = requiredPackDate, o.RequiredDispatchDate = requiredDispatchDate
WHERE o.TransactionFulfillmentOrderID = transactionFulfillmentOrderID;
