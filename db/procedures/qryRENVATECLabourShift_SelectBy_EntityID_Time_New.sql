DROP PROCEDURE IF EXISTS qryRENVATECLabourShift_SelectBy_EntityID_Time_New;
CREATE PROCEDURE qryRENVATECLabourShift_SelectBy_EntityID_Time_New(IN entityID BIGINT, IN startDate DATETIME)
-- the entity's labour shift under way at the time
SELECT s.*, d.EntityID, d.LiteralTime FROM LabourShift s JOIN LabourDay d ON d.LabourDayID = s.LabourDayID
WHERE d.EntityID = entityID AND s.StartTime <= startDate AND s.EndTime > startDate
ORDER BY s.StartTime;
