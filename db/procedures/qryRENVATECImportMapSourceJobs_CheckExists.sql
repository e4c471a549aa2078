CREATE PROCEDURE qryRENVATECImportMapSourceJobs_CheckExists(IN importMapSourceID BIGINT, IN importEntityID BIGINT, IN sourceJobCode VARCHAR(50))
SELECT EXISTS (SELECT 1 FROM ImportMapSourceJobs m WHERE m.ImportMapSourceID = importMapSourceID AND m.ImportEntityID = importEntityID AND m.SourceJobCode = sourceJobCode);
