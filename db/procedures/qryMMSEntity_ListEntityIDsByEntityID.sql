CREATE PROCEDURE qryMMSEntity_ListEntityIDsByEntityID(IN entityID BIGINT)
WITH RECURSIVE tree AS (
  SELECT e.EntityID FROM Entity e WHERE e.EntityID = entityID
  UNION SELECT child.EntityID FROM Entity child JOIN tree ON child.OwnerEntityID = tree.EntityID
)
SELECT tree.EntityID FROM tree ORDER BY tree.EntityID;
