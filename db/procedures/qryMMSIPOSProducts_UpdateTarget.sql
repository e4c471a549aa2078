CREATE PROCEDURE qryMMSIPOSProducts_UpdateTarget(IN salesItemID BIGINT, IN target VARCHAR(200))
UPDATE IPOSProducts p SET p.Target = target WHERE p.SalesItemID = salesItemID;
