DROP PROCEDURE IF EXISTS qryMMSExportLog_Insert;
DELIMITER //
CREATE PROCEDURE qryMMSExportLog_Insert(IN userID BIGINT, IN fullName VARCHAR(200), IN status TINYINT UNSIGNED, OUT exportLogID INT)
BEGIN
  INSERT INTO ExportLog (UserID, FullName, Status) VALUES (userID, fullName, status);
  SET exportLogID = LAST_INSERT_ID();
END//
DELIMITER ;
