CREATE PROCEDURE qryRENVATECOffline_GetOfflineValues(IN entityID BIGINT)
SELECT v.EntityID, v.FloatValue FROM OfflineValues v WHERE v.EntityID = entityID;
