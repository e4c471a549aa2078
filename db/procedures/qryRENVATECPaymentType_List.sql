CREATE PROCEDURE qryRENVATECPaymentType_List()
SELECT t.* FROM PaymentType t ORDER BY t.PollPOSID, t.Code;
