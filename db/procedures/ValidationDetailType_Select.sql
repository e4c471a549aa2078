DROP PROCEDURE IF EXISTS ValidationDetailType_Select;
CREATE PROCEDURE ValidationDetailType_Select(IN pollPosID BIGINT, IN code VARCHAR(50))
SELECT t.* FROM ValidationDetailType t WHERE t.PollPOSID = pollPosID AND t.Code = code;
