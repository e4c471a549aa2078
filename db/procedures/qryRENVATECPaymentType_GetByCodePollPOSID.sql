CREATE PROCEDURE qryRENVATECPaymentType_GetByCodePollPOSID(IN pollPosID BIGINT, IN code VARCHAR(50))
SELECT t.* FROM PaymentType t WHERE t.PollPOSID = pollPosID AND t.Code = code;
