CREATE PROCEDURE qryMMSGroupUser_GetByGroupUserId(IN groupUserId BIGINT)
SELECT g.GroupUserID, g.UserID, g.GroupID FROM GroupUser g WHERE g.GroupUserID = groupUserId;
