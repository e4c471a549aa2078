DROP PROCEDURE IF EXISTS qryMMSCookerAllocation_Insert;
CREATE PROCEDURE qryMMSCookerAllocation_Insert(IN cookerName VARCHAR(255), IN entityID BIGINT, IN position VARCHAR(255), IN flavour VARCHAR(255))
INSERT INTO CookerAllocation (CookerName, EntityID, Position, Flavour) VALUES (cookerName, entityID, position, flavour);
