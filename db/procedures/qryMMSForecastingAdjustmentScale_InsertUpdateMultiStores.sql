-- The named scale for the base store and each listed store: added, or updated where the store has it.
CREATE PROCEDURE qryMMSForecastingAdjustmentScale_InsertUpdateMultiStores(IN name VARCHAR(100), IN reason VARCHAR(255), IN scale DOUBLE, IN startDateTime DATETIME, IN endDateTime DATETIME, IN aboveStore VARCHAR(50), IN createdByEntityID BIGINT, IN entityID BIGINT, IN entityIds TEXT)
INSERT INTO ForecastingAdjustmentScale (Name, Reason, Scale, StartDateTime, EndDateTime, AboveStore, CreatedByEntityID, EntityID)
SELECT name, reason, scale, startDateTime, endDateTime, aboveStore, createdByEntityID, ids.EntityID
FROM JSON_TABLE(CONCAT('[', CONCAT_WS(',', entityID, NULLIF(entityIds, '')), ']'), '$[*]' COLUMNS (EntityID BIGINT PATH '$')) AS ids
-- (the parameters, named as the columns, give the new values)
ON DUPLICATE KEY UPDATE Reason = reason, Scale = scale, StartDateTime = startDateTime, EndDateTime = endDateTime, AboveStore = aboveStore, CreatedByEntityID = createdByEntityID;
