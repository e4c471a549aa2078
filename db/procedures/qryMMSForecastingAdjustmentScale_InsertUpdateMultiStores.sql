-- The named scale for the base store and each listed store: added, or updated where the store has it.
CREATE PROCEDURE qryMMSForecastingAdjustmentScale_InsertUpdateMultiStores(IN name VARCHAR(100), IN reason VARCHAR(255), IN scale DOUBLE, IN startDateTime DATETIME, IN endDateTime DATETIME, IN aboveStore VARCHAR(50), IN createdByEntityID BIGINT, IN entityID BIGINT, IN entityIds TEXT)
INSERT INTO ForecastingAdjustmentScale (Name, Reason, Scale, StartDateTime, EndDateTime, AboveStore, CreatedByEntityID, EntityID)
SELECT name, reason, scale, startDateTime, endDateTime, aboveStore, createdByEntityID, ids.EntityID
FROM JSON_TABLE(CONCAT('[', CONCAT_WS(',', entityID, NULLIF(entityIds, '')), ']'), '$[*]' COLUMNS (EntityID BIGINT PATH '$')) AS ids
ON DUPLICATE KEY UPDATE Reason = VALUES(Reason), Scale = VALUES(Scale), StartDateTime = VALUES(StartDateTime), EndDateTime = VALUES(EndDateTime),
  AboveStore = VALUES(AboveStore), CreatedByEntityID = VALUES(CreatedByEntityID);
