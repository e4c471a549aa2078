CREATE PROCEDURE Season_GetById(IN seasonID INT)
SELECT s.SeasonID, s.BrandID, s.Name FROM Season s WHERE s.SeasonID = seasonID;
