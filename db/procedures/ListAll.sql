CREATE PROCEDURE ListAll()
SELECT t.* FROM DiscountType t ORDER BY t.PollPOSID, t.Code;
