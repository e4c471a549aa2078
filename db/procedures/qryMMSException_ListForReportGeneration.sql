CREATE PROCEDURE qryMMSException_ListForReportGeneration()
SELECT e.* FROM Exception e WHERE e.InUse AND e.IncludeInReport ORDER BY e.ExceptionCode;
