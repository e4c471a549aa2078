CREATE PROCEDURE qryMMSBrand_GetSeason(IN brandID INT)
SELECT s.SeasonID AS Value, s.Name FROM Season s WHERE s.BrandID = brandID ORDER BY s.Name;
