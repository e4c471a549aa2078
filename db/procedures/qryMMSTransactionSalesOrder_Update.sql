CREATE PROCEDURE qryMMSTransactionSalesOrder_Update(IN id BIGINT, IN freight DECIMAL(19,4), IN authorisedBy VARCHAR(100), IN discount DECIMAL(19,4), IN orderNote VARCHAR(1000), IN requiredDate DATETIME, IN daysToCover INT, IN orderReference VARCHAR(50))
UPDATE TransactionSalesOrder so SET so.Freight = freight, so.AuthorisedBy = authorisedBy, so.Discount = discount, so.OrderNote = orderNote, so.iRequired_dt = requiredDate, so.DaysToCover = daysToCover, so.OrderReference = orderReference
WHERE so.TransactionSalesOrderID = id;
