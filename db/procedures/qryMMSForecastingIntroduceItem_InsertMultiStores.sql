DELIMITER //
-- The introduced (promotion) item for the listed stores; answers its id.
CREATE PROCEDURE qryMMSForecastingIntroduceItem_InsertMultiStores(IN name VARCHAR(100), IN salesItemID BIGINT, IN introduceDateStart DATETIME, IN introduceDateEnd DATETIME, IN scale DOUBLE, IN reverseOut VARCHAR(10), IN limitedTimeOffer VARCHAR(10), IN aboveStore VARCHAR(50), IN copySalesItemID BIGINT, IN copyDateStart DATETIME, IN copyDateEnd DATETIME, IN createdByEntityID BIGINT, IN storeIds TEXT)
BEGIN
  DECLARE id BIGINT;
  INSERT INTO ForecastingIntroduceItem (Name, SalesItemID, IntroduceDateStart, IntroduceDateEnd, Scale, ReverseOut, LimitedTimeOffer, AboveStore, CopySalesItemID, CopyDateStart, CopyDateEnd, CreatedByEntityID)
  VALUES (name, salesItemID, introduceDateStart, introduceDateEnd, scale, reverseOut, limitedTimeOffer, aboveStore, copySalesItemID, copyDateStart, copyDateEnd, createdByEntityID);
  SET id = LAST_INSERT_ID();
  INSERT IGNORE INTO ForecastingIntroduceItemEntity (ForecastingIntroduceItemID, EntityID)
  SELECT id, s.EntityID FROM JSON_TABLE(CONCAT('[', storeIds, ']'), '$[*]' COLUMNS (EntityID BIGINT PATH '$')) AS s;
  SELECT id AS ForecastingIntroduceItemID;
END//
DELIMITER ;
