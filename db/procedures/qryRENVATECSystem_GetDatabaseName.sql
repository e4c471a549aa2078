CREATE PROCEDURE qryRENVATECSystem_GetDatabaseName(OUT databaseName VARCHAR(128))
SET databaseName = DATABASE();
