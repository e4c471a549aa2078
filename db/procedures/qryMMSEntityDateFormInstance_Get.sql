CREATE PROCEDURE qryMMSEntityDateFormInstance_Get(IN entityID BIGINT, IN startDate DATETIME, IN formID INT)
SELECT i.EntityDateFormInstanceID, i.EntityID, i.`Date`, i.FormID, i.Version, i.Contents, f.Name, f.ZoomFactor FROM EntityDateFormInstance i JOIN Form f ON f.FormID = i.FormID WHERE i.EntityID = entityID AND i.`Date` = startDate AND i.FormID = formID;
