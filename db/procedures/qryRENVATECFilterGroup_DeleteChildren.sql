DROP PROCEDURE IF EXISTS qryRENVATECFilterGroup_DeleteChildren;
DELIMITER //
CREATE PROCEDURE qryRENVATECFilterGroup_DeleteChildren(IN filterGroupId INT)
BEGIN
  -- every group below the group, at any depth, and every condition of the group and of those groups
  CREATE TEMPORARY TABLE FilterGroupBelow AS
    WITH RECURSIVE below (Id) AS (SELECT g.FilterGroupId FROM FilterGroup g WHERE g.ParentId = filterGroupId
      UNION ALL SELECT g.FilterGroupId FROM FilterGroup g JOIN below b ON g.ParentId = b.Id)
    SELECT Id FROM below;
  DELETE c FROM FilterCondition c WHERE c.FilterGroupId = filterGroupId OR c.FilterGroupId IN (SELECT Id FROM FilterGroupBelow);
  DELETE g FROM FilterGroup g WHERE g.FilterGroupId IN (SELECT Id FROM FilterGroupBelow);
  DROP TEMPORARY TABLE FilterGroupBelow;
END//
DELIMITER ;
