CREATE PROCEDURE CustomerCommunication_ListByCommunicationType(IN startDate DATETIME, IN endDate DATETIME, IN communicationType INT)
  SELECT c.CustomerCommunicationID, c.CustomerInformationID, c.CommunicationType, c.CommunicationDate FROM CustomerCommunication c
  WHERE c.CommunicationType = communicationType AND c.CommunicationDate >= startDate AND c.CommunicationDate < DATE_ADD(DATE(endDate), INTERVAL 1 DAY)
  ORDER BY c.CommunicationDate, c.CustomerCommunicationID;
