CREATE PROCEDURE qryMMSGroupUser_NumberInGroup(IN groupID BIGINT)
SELECT COUNT(*) AS NumberInGroup FROM GroupUser g WHERE g.GroupID = groupID;
