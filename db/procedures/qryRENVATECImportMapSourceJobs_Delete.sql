CREATE PROCEDURE qryRENVATECImportMapSourceJobs_Delete(IN importMapSourceID BIGINT, IN importEntityID BIGINT, IN sourceJobCode VARCHAR(50))
DELETE m FROM ImportMapSourceJobs m WHERE m.ImportMapSourceID = importMapSourceID AND m.ImportEntityID = importEntityID AND m.SourceJobCode = sourceJobCode;
