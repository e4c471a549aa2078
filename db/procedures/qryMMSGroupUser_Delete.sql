CREATE PROCEDURE qryMMSGroupUser_Delete(IN groupUserID BIGINT)
DELETE g FROM GroupUser g WHERE g.GroupUserID = groupUserID;
