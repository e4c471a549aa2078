CREATE PROCEDURE qryRENVATECImportMapSourceJobs_Select(IN importMapSourceID BIGINT, IN importEntityID BIGINT)
SELECT m.ImportMapSourceID, m.ImportEntityID, m.SourceJobCode, m.JobID FROM ImportMapSourceJobs m
WHERE m.ImportMapSourceID = importMapSourceID AND m.ImportEntityID = importEntityID ORDER BY m.SourceJobCode;
