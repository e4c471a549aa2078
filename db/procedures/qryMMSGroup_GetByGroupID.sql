DROP PROCEDURE IF EXISTS qryMMSGroup_GetByGroupID;
CREATE PROCEDURE qryMMSGroup_GetByGroupID(IN groupID BIGINT)
SELECT g.GroupID, g.GroupName FROM `Group` g WHERE g.GroupID = groupID;
