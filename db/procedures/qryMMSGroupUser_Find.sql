CREATE PROCEDURE qryMMSGroupUser_Find(IN userID BIGINT, IN groupID BIGINT)
SELECT g.GroupUserID, g.UserID, g.GroupID FROM GroupUser g WHERE g.UserID = userID AND g.GroupID = groupID;
