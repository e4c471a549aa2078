DELIMITER //
CREATE PROCEDURE qryMMSOrderCategory_InsertUpdate(IN orderCategory VARCHAR(100), IN positionAfterOrderCategoryID INT, OUT orderCategoryID INT)
BEGIN
  -- The category (added when its name is new) is placed right after the one named by positionAfterOrderCategoryID, first when that is 0.
  DECLARE newPosition INT DEFAULT 0;
  SET orderCategoryID = NULL;
  SELECT c.OrderCategoryID INTO orderCategoryID FROM OrderCategory c WHERE c.OrderCategory = orderCategory ORDER BY c.OrderCategoryID LIMIT 1;
  SELECT c.SortOrder + 1 INTO newPosition FROM OrderCategory c WHERE c.OrderCategoryID = positionAfterOrderCategoryID;
  IF orderCategoryID IS NULL THEN
    INSERT INTO OrderCategory (OrderCategory, SortOrder) VALUES (orderCategory, newPosition);
    SET orderCategoryID = LAST_INSERT_ID();
  END IF;
  UPDATE OrderCategory c SET c.SortOrder = c.SortOrder + 1 WHERE c.SortOrder >= newPosition AND c.OrderCategoryID <> orderCategoryID;
  UPDATE OrderCategory c SET c.SortOrder = newPosition WHERE c.OrderCategoryID = orderCategoryID;
END//
DELIMITER ;
