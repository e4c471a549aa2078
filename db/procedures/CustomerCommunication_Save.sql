-- adds the communication when it has no id yet, else changes it; hands back its id
DELIMITER //
CREATE PROCEDURE CustomerCommunication_Save(IN CustomerCommunicationID INT, IN CustomerInformationID BIGINT, IN CommunicationType INT, IN CommunicationDate DATETIME)
BEGIN
  IF IFNULL(CustomerCommunicationID, 0) = 0 THEN
    INSERT INTO CustomerCommunication (CustomerInformationID, CommunicationType, CommunicationDate) VALUES (CustomerInformationID, CommunicationType, CommunicationDate);
    SELECT LAST_INSERT_ID();
  ELSE
    UPDATE CustomerCommunication c SET c.CustomerInformationID = CustomerInformationID, c.CommunicationType = CommunicationType, c.CommunicationDate = CommunicationDate
    WHERE c.CustomerCommunicationID = CustomerCommunicationID;
    SELECT CustomerCommunicationID;
  END IF;
END//
DELIMITER ;
