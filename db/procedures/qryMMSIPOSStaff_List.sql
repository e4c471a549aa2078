CREATE PROCEDURE qryMMSIPOSStaff_List(IN entityID INT)
-- the store's users that are iPOS staff and not terminated
SELECT s.* FROM IPOSStaff s JOIN EntityUser eu ON eu.UserID = s.UserID WHERE eu.EntityID = entityID AND NOT s.IsTerminated ORDER BY s.UserID;
