DROP PROCEDURE IF EXISTS Season_Save;
DELIMITER //
CREATE PROCEDURE Season_Save(IN SeasonID INT, IN BrandID INT, IN Name VARCHAR(100))
BEGIN
  -- a new season (no id) is added, a known one updated; the season's id is handed back
  IF IFNULL(SeasonID, 0) <= 0 THEN
    INSERT INTO Season (BrandID, Name) VALUES (BrandID, Name);
    SELECT LAST_INSERT_ID();
  ELSE
    UPDATE Season s SET s.BrandID = BrandID, s.Name = Name WHERE s.SeasonID = SeasonID;
    SELECT SeasonID;
  END IF;
END//
DELIMITER ;
