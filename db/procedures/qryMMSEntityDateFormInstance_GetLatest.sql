CREATE PROCEDURE qryMMSEntityDateFormInstance_GetLatest(IN entityID BIGINT, IN formID INT, IN version INT)
-- the entity's latest copy of the form at that version
SELECT i.EntityDateFormInstanceID, i.EntityID, i.`Date`, i.FormID, i.Version, i.Contents, f.Name, f.ZoomFactor FROM EntityDateFormInstance i JOIN Form f ON f.FormID = i.FormID WHERE i.EntityID = entityID AND i.FormID = formID AND i.Version = version ORDER BY i.`Date` DESC LIMIT 1;
