CREATE PROCEDURE Update_qryMMSException_GetByExceptionID(IN exceptionID BIGINT, IN exceptionCode VARCHAR(50), IN description VARCHAR(200), IN inUse BOOLEAN, IN includeInReport BOOLEAN)
UPDATE Exception e SET e.ExceptionCode = exceptionCode, e.Description = description, e.InUse = inUse, e.IncludeInReport = includeInReport WHERE e.ExceptionID = exceptionID;
