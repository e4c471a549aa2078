CREATE PROCEDURE GetByPosCode(IN posCode VARCHAR(50), IN pollPosId INT)
SELECT t.* FROM DiscountType t WHERE t.Code = posCode AND t.PollPOSID = pollPosId;
