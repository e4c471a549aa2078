CREATE PROCEDURE CustomerCommunication_UpdateCustomerID(IN oldCustomerId BIGINT, IN newCustomerId BIGINT)
  UPDATE CustomerCommunication c SET c.CustomerInformationID = newCustomerId WHERE c.CustomerInformationID = oldCustomerId;
