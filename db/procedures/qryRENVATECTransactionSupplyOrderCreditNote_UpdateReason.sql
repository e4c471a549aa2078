CREATE PROCEDURE qryRENVATECTransactionSupplyOrderCreditNote_UpdateReason(IN transactionSupplyOrderCreditNoteId BIGINT, IN reason VARCHAR(500), IN reference VARCHAR(100))
UPDATE TransactionSupplyOrderCreditNote n SET n.Reason = reason, n.Reference = reference WHERE n.TransactionSupplyOrderCreditNoteID = transactionSupplyOrderCreditNoteId;
