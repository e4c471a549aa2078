CREATE PROCEDURE qryMMSEntityUser_Update(IN entityID BIGINT, IN userID BIGINT, IN isDefault BOOLEAN)
UPDATE EntityUser e SET e.IsDefault = isDefault WHERE e.EntityID = entityID AND e.UserID = userID;
