CREATE PROCEDURE qryRENVATECImportMapSourceJobs_Insert(IN importMapSourceID BIGINT, IN importEntityID BIGINT, IN sourceJobCode VARCHAR(50), IN jobID BIGINT)
INSERT INTO ImportMapSourceJobs (ImportMapSourceID, ImportEntityID, SourceJobCode, JobID) VALUES (importMapSourceID, importEntityID, sourceJobCode, jobID);
