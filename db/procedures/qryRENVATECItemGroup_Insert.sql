DELIMITER //
CREATE PROCEDURE qryRENVATECItemGroup_Insert(IN itemGroup VARCHAR(100), IN description VARCHAR(255), INOUT itemGroupID BIGINT)
BEGIN
  -- A group id of 0 (a new group) takes the next id.
  INSERT INTO ItemGroup (ItemGroupID, ItemGroup, Description) VALUES (NULLIF(itemGroupID, 0), itemGroup, description);
  IF COALESCE(itemGroupID, 0) = 0 THEN SET itemGroupID = LAST_INSERT_ID(); END IF;
END//
DELIMITER ;
