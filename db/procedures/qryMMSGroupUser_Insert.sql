CREATE PROCEDURE qryMMSGroupUser_Insert(IN userID BIGINT, IN groupID BIGINT)
INSERT INTO GroupUser (UserID, GroupID) SELECT userID, groupID FROM DUAL
WHERE NOT EXISTS (SELECT 1 FROM GroupUser g WHERE g.UserID = userID AND g.GroupID = groupID);
