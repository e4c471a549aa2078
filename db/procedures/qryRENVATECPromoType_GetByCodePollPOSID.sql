CREATE PROCEDURE qryRENVATECPromoType_GetByCodePollPOSID(IN pollPosID BIGINT, IN code VARCHAR(50))
SELECT t.* FROM PromoType t WHERE t.PollPOSID = pollPosID AND t.Code = code;
