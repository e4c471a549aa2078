CREATE PROCEDURE qryMMSGroupMap_GetDetails(IN mapField INT, IN mapBit BIGINT)
SELECT m.GroupMapID, m.SecurityCategoryID, m.MapField, m.MapBit, m.Description FROM GroupMap m WHERE m.MapField = mapField AND m.MapBit = mapBit;
