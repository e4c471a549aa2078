DROP PROCEDURE IF EXISTS qryMMSEmployee_InsertSecurityGroups;
CREATE PROCEDURE qryMMSEmployee_InsertSecurityGroups(IN securityGroups TEXT, IN userID BIGINT)
INSERT INTO GroupUser (UserID, GroupID)
SELECT userID, g.GroupID FROM `Group` g
WHERE FIND_IN_SET(g.GroupName, REPLACE(securityGroups, ', ', ',')) > 0
  AND NOT EXISTS (SELECT 1 FROM GroupUser gu WHERE gu.UserID = userID AND gu.GroupID = g.GroupID);
