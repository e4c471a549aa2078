CREATE PROCEDURE HO_SalesNoLikeStores(IN fiscalYear VARCHAR(10), IN periodNo INT, IN selectedEntity TEXT, IN entityID BIGINT)
CALL HO_Sales(fiscalYear, periodNo, selectedEntity, entityID, TRUE);
