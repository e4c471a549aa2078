CREATE PROCEDURE Season_GetAll()
SELECT s.SeasonID, s.BrandID, s.Name FROM Season s ORDER BY s.Name;
