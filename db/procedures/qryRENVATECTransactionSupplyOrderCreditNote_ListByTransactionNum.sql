CREATE PROCEDURE qryRENVATECTransactionSupplyOrderCreditNote_ListByTransactionNum(IN id BIGINT)
SELECT c.* FROM TransactionSupplyOrderCreditNote c WHERE c.iTransaction_num = id ORDER BY c.TransactionSupplyOrderCreditNoteID;
