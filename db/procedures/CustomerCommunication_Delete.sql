CREATE PROCEDURE CustomerCommunication_Delete(IN CustomerCommunicationID INT)
  DELETE c FROM CustomerCommunication c WHERE c.CustomerCommunicationID = CustomerCommunicationID;
