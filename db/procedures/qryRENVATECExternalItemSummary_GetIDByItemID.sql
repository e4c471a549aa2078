CREATE PROCEDURE qryRENVATECExternalItemSummary_GetIDByItemID(IN entityID BIGINT, IN businessDay DATETIME, IN itemID BIGINT, OUT tmpId INT)
SELECT COALESCE(MAX(s.ExternalItemSummaryID), -1) INTO tmpId FROM ExternalItemSummary s WHERE s.EntityID = entityID AND s.BusinessDay = businessDay AND s.ItemID = itemID;
