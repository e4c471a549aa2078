CREATE PROCEDURE Season_GetSeasonsForBrandID(IN brandId INT)
SELECT s.SeasonID, s.BrandID, s.Name FROM Season s WHERE s.BrandID = brandId ORDER BY s.Name;
