CREATE PROCEDURE qryMMSSalesitemCombo_Insert(IN comboItemID BIGINT, IN salesItemID BIGINT, IN salesUnitAmount DOUBLE, IN zoneID INT, IN serviceTypeID INT)
  INSERT INTO SalesItemCombo (ComboItemID, SalesItemID, SalesUnitAmount, ZoneID, ServiceTypeID) VALUES (comboItemID, salesItemID, salesUnitAmount, zoneID, serviceTypeID);
