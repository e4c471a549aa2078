DROP PROCEDURE IF EXISTS IsEntityIncluded;
CREATE PROCEDURE IsEntityIncluded(IN taskId BIGINT, IN entityId BIGINT)
SELECT COUNT(*) FROM ServiceMethodTaskEntity e WHERE e.NameId = taskId AND (e.EntityID = entityId OR e.EntityID = 0);
