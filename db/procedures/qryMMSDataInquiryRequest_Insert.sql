DROP PROCEDURE IF EXISTS qryMMSDataInquiryRequest_Insert;
DELIMITER //
CREATE PROCEDURE qryMMSDataInquiryRequest_Insert(IN entityID BIGINT, IN businessDay DATETIME, IN clerk INT, IN startDate DATETIME, IN endDate DATETIME,
  IN requestStatus INT, IN requestedData TEXT, IN dataXml LONGTEXT)
BEGIN
  INSERT INTO DataInquiryRequest (EntityID, BusinessDay, ClerkID, StartTime, EndTime, RequestStatus, RequestedData, DataXml)
  VALUES (entityID, businessDay, clerk, startDate, endDate, requestStatus, requestedData, dataXml);
  SELECT LAST_INSERT_ID() AS RequestNumber;
END//
DELIMITER ;
