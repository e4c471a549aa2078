CREATE PROCEDURE qryMMSBrand_GetByBrand(IN brand VARCHAR(100))
SELECT b.BrandID, b.Brand FROM Brand b WHERE b.Brand = brand;
