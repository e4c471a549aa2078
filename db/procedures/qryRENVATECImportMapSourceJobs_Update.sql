CREATE PROCEDURE qryRENVATECImportMapSourceJobs_Update(IN importMapSourceID BIGINT, IN importEntityID BIGINT, IN sourceJobCode VARCHAR(50), IN jobID BIGINT)
UPDATE ImportMapSourceJobs m SET m.JobID = jobID WHERE m.ImportMapSourceID = importMapSourceID AND m.ImportEntityID = importEntityID AND m.SourceJobCode = sourceJobCode;
