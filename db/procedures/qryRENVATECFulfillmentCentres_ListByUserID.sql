CREATE PROCEDURE qryRENVATECFulfillmentCentres_ListByUserID(IN userID BIGINT)
-- The fulfillment centres at the user's stores
SELECT c.*, e.Entity FROM FulfillmentCentre c JOIN EntityUser u ON u.EntityID = c.EntityID AND u.UserID = userID LEFT JOIN Entity e ON e.EntityID = c.EntityID
ORDER BY e.Entity, c.FulfillmentCentreID;
