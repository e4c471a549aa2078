DROP PROCEDURE IF EXISTS qryMMSBrand_DeleteBrand;
DELIMITER //
CREATE PROCEDURE qryMMSBrand_DeleteBrand(IN brandID INT)
BEGIN
  DELETE eb FROM EntityBrand eb WHERE eb.BrandID = brandID;
  DELETE b FROM Brand b WHERE b.BrandID = brandID;
  SELECT ROW_COUNT();
END//
DELIMITER ;
