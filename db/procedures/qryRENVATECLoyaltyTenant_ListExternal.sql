CREATE PROCEDURE qryRENVATECLoyaltyTenant_ListExternal()
SELECT Id, TenantName FROM LoyaltyTenant WHERE IsExternal ORDER BY TenantName;
