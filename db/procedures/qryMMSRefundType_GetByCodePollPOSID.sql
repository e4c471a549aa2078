CREATE PROCEDURE qryMMSRefundType_GetByCodePollPOSID(IN pollPosID BIGINT, IN code VARCHAR(50))
SELECT t.* FROM RefundType t WHERE t.PollPOSID = pollPosID AND t.Code = code;
