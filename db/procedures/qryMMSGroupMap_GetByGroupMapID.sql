CREATE PROCEDURE qryMMSGroupMap_GetByGroupMapID(IN groupMapID BIGINT)
SELECT m.GroupMapID, m.SecurityCategoryID, m.MapField, m.MapBit, m.Description FROM GroupMap m WHERE m.GroupMapID = groupMapID;
