CREATE PROCEDURE qryMMSException_ListInUse()
SELECT e.* FROM Exception e WHERE e.InUse ORDER BY e.ExceptionCode;
