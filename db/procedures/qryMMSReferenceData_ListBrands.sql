CREATE PROCEDURE qryMMSReferenceData_ListBrands()
SELECT b.BrandID AS Value, b.Brand AS Name FROM Brand b ORDER BY b.Brand;
