CREATE PROCEDURE qryMMSException_ListAll()
SELECT e.* FROM Exception e ORDER BY e.ExceptionCode;
