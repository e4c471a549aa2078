CREATE PROCEDURE qryRENVATECPollConfiguration_GetByPOSStoreCode(IN pOSStoreCode VARCHAR(100))
SELECT c.* FROM PollConfiguration c WHERE c.POSStoreCode = pOSStoreCode COLLATE utf8mb4_bin;
