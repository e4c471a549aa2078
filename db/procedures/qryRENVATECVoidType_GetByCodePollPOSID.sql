CREATE PROCEDURE qryRENVATECVoidType_GetByCodePollPOSID(IN pollPosID BIGINT, IN code VARCHAR(50))
SELECT t.* FROM VoidType t WHERE t.PollPOSID = pollPosID AND t.Code = code;
