CREATE PROCEDURE qryRENVATECPettyCashSubType_GetByCodePollPOSID(IN pollPosID BIGINT, IN pettyCashTypeId INT, IN code VARCHAR(50))
SELECT t.* FROM PettyCashSubType t WHERE t.PollPOSID = pollPosID AND t.PettyCashTypeID = pettyCashTypeId AND t.Code = code;
