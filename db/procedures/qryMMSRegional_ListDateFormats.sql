CREATE PROCEDURE qryMMSRegional_ListDateFormats(IN userId BIGINT, IN entityID BIGINT)
-- the formats of the user's culture, else of the entity's
SELECT r.CultureName, r.ShortDateFormat, r.LongDateFormat, r.TimeFormat FROM Regional r
WHERE r.CultureName = COALESCE((SELECT u.Culture FROM Users u WHERE u.UserID = userId), (SELECT e.CultureName FROM Entity e WHERE e.EntityID = entityID));
