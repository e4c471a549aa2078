DROP PROCEDURE IF EXISTS qryMMSCookerAllocation_Update;
CREATE PROCEDURE qryMMSCookerAllocation_Update(IN cookerAllocationID BIGINT, IN position VARCHAR(255), IN cookerName VARCHAR(255), IN flavour VARCHAR(255))
UPDATE CookerAllocation c SET c.Position = position, c.CookerName = cookerName, c.Flavour = flavour WHERE c.CookerAllocationID = cookerAllocationID;
