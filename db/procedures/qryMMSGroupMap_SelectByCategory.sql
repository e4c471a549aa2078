CREATE PROCEDURE qryMMSGroupMap_SelectByCategory(IN securityCategoryID INT, IN proprietaryKey VARCHAR(100))
SELECT m.GroupMapID, m.SecurityCategoryID, m.MapField, m.MapBit, m.Description FROM GroupMap m
WHERE m.SecurityCategoryID = securityCategoryID AND (m.ProprietaryKey IS NULL OR m.ProprietaryKey = proprietaryKey) ORDER BY m.MapField, m.MapBit;
