CREATE PROCEDURE qryMMSOrderClass_GetByOrderClass(IN orderClass VARCHAR(100))
  SELECT * FROM OrderClass c WHERE c.OrderClass = orderClass;
