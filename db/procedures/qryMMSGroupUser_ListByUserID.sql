DROP PROCEDURE IF EXISTS qryMMSGroupUser_ListByUserID;
CREATE PROCEDURE qryMMSGroupUser_ListByUserID(IN userID BIGINT)
SELECT gu.GroupUserID, gu.UserID, gu.GroupID, g.GroupName FROM GroupUser gu JOIN `Group` g ON g.GroupID = gu.GroupID WHERE gu.UserID = userID ORDER BY gu.GroupID;
