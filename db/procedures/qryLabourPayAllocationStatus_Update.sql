DROP PROCEDURE IF EXISTS qryLabourPayAllocationStatus_Update;
CREATE PROCEDURE qryLabourPayAllocationStatus_Update(IN entityId BIGINT, IN payAllocationStatus INT, IN processTime DATETIME)
UPDATE LabourPayAllocationStatus s SET s.PayAllocationStatus = payAllocationStatus, s.ProcessTime = processTime WHERE s.EntityId = entityId;
