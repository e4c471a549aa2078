CREATE PROCEDURE CustomerCommunication_ListByCustomerStartDateEndDate(IN customerInformationID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
  SELECT c.CustomerCommunicationID, c.CustomerInformationID, c.CommunicationType, c.CommunicationDate FROM CustomerCommunication c
  WHERE c.CustomerInformationID = customerInformationID AND c.CommunicationDate >= startDate AND c.CommunicationDate < DATE_ADD(DATE(endDate), INTERVAL 1 DAY)
  ORDER BY c.CommunicationDate, c.CustomerCommunicationID;
