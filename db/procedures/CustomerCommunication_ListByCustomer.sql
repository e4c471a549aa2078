CREATE PROCEDURE CustomerCommunication_ListByCustomer(IN customerInformationID BIGINT)
  SELECT c.CustomerCommunicationID, c.CustomerInformationID, c.CommunicationType, c.CommunicationDate FROM CustomerCommunication c
  WHERE c.CustomerInformationID = customerInformationID ORDER BY c.CommunicationDate, c.CustomerCommunicationID;
