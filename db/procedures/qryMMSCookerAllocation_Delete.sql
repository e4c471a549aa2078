DROP PROCEDURE IF EXISTS qryMMSCookerAllocation_Delete;
CREATE PROCEDURE qryMMSCookerAllocation_Delete(IN cookerAllocationID BIGINT)
DELETE FROM CookerAllocation WHERE CookerAllocation.CookerAllocationID = cookerAllocationID;
