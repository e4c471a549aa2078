CREATE PROCEDURE qryMMSException_GetByExceptionID(IN exceptionID BIGINT)
SELECT e.* FROM Exception e WHERE e.ExceptionID = exceptionID;
