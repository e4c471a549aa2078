DROP PROCEDURE IF EXISTS qryLabourPayAllocationStatus_GetById;
CREATE PROCEDURE qryLabourPayAllocationStatus_GetById(IN id BIGINT)
SELECT s.LabourPayAllocationStatusId, s.EntityId, s.PayAllocationStatus, s.ProcessTime FROM LabourPayAllocationStatus s WHERE s.LabourPayAllocationStatusId = id;
