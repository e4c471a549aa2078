CREATE PROCEDURE CustomerCommunication_GetById(IN id INT)
  SELECT c.CustomerCommunicationID, c.CustomerInformationID, c.CommunicationType, c.CommunicationDate FROM CustomerCommunication c WHERE c.CustomerCommunicationID = id;
