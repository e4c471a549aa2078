CREATE PROCEDURE qryMMSSalesItemGroup_Update(IN salesItemGroupID BIGINT, IN salesItemGroup VARCHAR(50), IN description VARCHAR(255))
  UPDATE SalesItemGroup g SET g.SalesItemGroup = salesItemGroup, g.Description = description WHERE g.SalesItemGroupID = salesItemGroupID;
