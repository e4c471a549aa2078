DROP PROCEDURE IF EXISTS qryLabourPayAllocationStatus_GetByEntityId;
CREATE PROCEDURE qryLabourPayAllocationStatus_GetByEntityId(IN entityId BIGINT)
SELECT s.LabourPayAllocationStatusId, s.EntityId, s.PayAllocationStatus, s.ProcessTime FROM LabourPayAllocationStatus s WHERE s.EntityId = entityId;
