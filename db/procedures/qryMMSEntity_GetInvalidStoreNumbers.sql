DELIMITER //
CREATE PROCEDURE qryMMSEntity_GetInvalidStoreNumbers(IN storeNumbers TEXT, IN delimiter VARCHAR(10))
BEGIN
  WITH RECURSIVE given (StoreNumber, Remainder) AS (
    SELECT SUBSTRING_INDEX(storeNumbers, delimiter, 1), IF(LOCATE(delimiter, storeNumbers) > 0, SUBSTRING(storeNumbers, LOCATE(delimiter, storeNumbers) + CHAR_LENGTH(delimiter)), NULL)
    UNION ALL
    SELECT SUBSTRING_INDEX(Remainder, delimiter, 1), IF(LOCATE(delimiter, Remainder) > 0, SUBSTRING(Remainder, LOCATE(delimiter, Remainder) + CHAR_LENGTH(delimiter)), NULL) FROM given WHERE Remainder IS NOT NULL)
  SELECT g.StoreNumber FROM given g WHERE g.StoreNumber <> '' AND NOT EXISTS (SELECT 1 FROM Entity e WHERE e.StoreNumber = g.StoreNumber);
END //
DELIMITER ;
