DROP PROCEDURE IF EXISTS qryMMSGroupUser_ListPermissionByUserID;
CREATE PROCEDURE qryMMSGroupUser_ListPermissionByUserID(IN userId BIGINT)
SELECT g.* FROM GroupUser gu JOIN `Group` g ON g.GroupID = gu.GroupID WHERE gu.UserID = userId;
