CREATE PROCEDURE ListByPollPosID(IN pollPosID INT)
SELECT t.* FROM PaymentType t WHERE t.PollPOSID = pollPosID ORDER BY t.Code;
