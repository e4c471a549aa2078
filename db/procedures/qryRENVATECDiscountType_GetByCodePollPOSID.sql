CREATE PROCEDURE qryRENVATECDiscountType_GetByCodePollPOSID(IN pollPosID BIGINT, IN code VARCHAR(50))
SELECT t.* FROM DiscountType t WHERE t.PollPOSID = pollPosID AND t.Code = code;
