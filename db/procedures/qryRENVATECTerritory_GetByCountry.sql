CREATE PROCEDURE qryRENVATECTerritory_GetByCountry(IN country VARCHAR(100))
SELECT t.TerritoryID, t.Territory, t.Country FROM Territory t WHERE t.Country = country ORDER BY t.Territory;
