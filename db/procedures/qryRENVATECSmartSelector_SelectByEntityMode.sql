CREATE PROCEDURE qryRENVATECSmartSelector_SelectByEntityMode(IN entityID BIGINT, IN mode INT)
SELECT s.SmartSelectorID, s.EntityID, s.Mode, s.Settings FROM SmartSelector s WHERE s.EntityID = entityID AND s.Mode = mode ORDER BY s.SmartSelectorID;
