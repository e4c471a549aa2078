CREATE PROCEDURE qryMMSEntityLocationItem_ListStocktakeSortOrderByEntityIDLocationIDCountGroup(IN entityD BIGINT, IN locationID BIGINT, IN orderBy TINYINT UNSIGNED, IN countType BIGINT, IN isNew TINYINT UNSIGNED)
-- The store location's items of the count type (0: all), new ones only when asked, in the order asked: the travel path list's rows.
CALL qryMMSEntityLocationItem_ListForTravelPath(entityD, locationID, orderBy, countType, isNew);
