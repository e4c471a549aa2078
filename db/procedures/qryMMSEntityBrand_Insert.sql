DROP PROCEDURE IF EXISTS qryMMSEntityBrand_Insert;
DELIMITER //
CREATE PROCEDURE qryMMSEntityBrand_Insert(IN entityID BIGINT, IN splitIds TEXT)
BEGIN
  -- the entity's brands become those of the list
  DELETE eb FROM EntityBrand eb WHERE eb.EntityID = entityID;
  INSERT INTO EntityBrand (EntityID, BrandID) SELECT entityID, b.BrandID FROM Brand b WHERE FIND_IN_SET(b.BrandID, REPLACE(splitIds, ' ', '')) > 0;
  SELECT ROW_COUNT();
END//
DELIMITER ;
