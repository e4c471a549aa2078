DELIMITER //
CREATE PROCEDURE qryMMSAlert_Insert(IN createdByUser VARCHAR(100), IN dateCreated DATETIME, IN subject VARCHAR(200), IN description TEXT, IN sentTo VARCHAR(200), IN startDate DATETIME, IN endDate DATETIME, IN frequency INT, IN autoOpen BOOLEAN, IN type VARCHAR(50), IN entityId BIGINT, OUT newAlertID INT)
BEGIN
  INSERT INTO Alert (CreatedByUser, DateCreated, Subject, Description, SentTo, StartDate, EndDate, Frequency, AutoOpen, Type, EntityId)
  VALUES (createdByUser, dateCreated, subject, description, sentTo, startDate, endDate, frequency, autoOpen, type, entityId);
  SET newAlertID = LAST_INSERT_ID();
  SELECT newAlertID;
END//
DELIMITER ;
