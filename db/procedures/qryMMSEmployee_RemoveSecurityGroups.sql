DROP PROCEDURE IF EXISTS qryMMSEmployee_RemoveSecurityGroups;
CREATE PROCEDURE qryMMSEmployee_RemoveSecurityGroups(IN securityGroupsList TEXT, IN userID BIGINT)
DELETE gu FROM GroupUser gu JOIN `Group` g ON g.GroupID = gu.GroupID
WHERE gu.UserID = userID AND FIND_IN_SET(g.GroupName, REPLACE(securityGroupsList, ', ', ',')) > 0;
