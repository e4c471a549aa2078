CREATE PROCEDURE qryRENVATECApplications_List()
SELECT a.ApplicationId, a.Created FROM Application a ORDER BY a.ApplicationId;
