CREATE PROCEDURE HO_PSATrackingNoLikeStores(IN fiscalYear VARCHAR(10), IN periodNo INT, IN selectedEntity TEXT, IN entityID BIGINT)
CALL HO_PSATracking(fiscalYear, periodNo, selectedEntity, entityID, TRUE);
