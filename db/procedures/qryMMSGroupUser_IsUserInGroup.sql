CREATE PROCEDURE qryMMSGroupUser_IsUserInGroup(IN userID BIGINT, IN groupList TEXT, OUT isInGroup BOOLEAN)
SET isInGroup = EXISTS (SELECT 1 FROM GroupUser g WHERE g.UserID = userID AND FIND_IN_SET(g.GroupID, REPLACE(groupList, ' ', '')) > 0);
