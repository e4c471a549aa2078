DELIMITER //
CREATE PROCEDURE qryMMSCheckedList_Insert(IN title VARCHAR(200), IN description VARCHAR(1000), IN reportLinkName VARCHAR(200), IN active BOOLEAN, INOUT checkedListID BIGINT)
BEGIN
  INSERT INTO CheckedList (Title, Description, ReportLinkName, Active) VALUES (title, description, reportLinkName, active);
  SET checkedListID = LAST_INSERT_ID();
END//
DELIMITER ;
