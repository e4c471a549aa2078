DROP PROCEDURE IF EXISTS qryMMSJob_GetByPosCode;
CREATE PROCEDURE qryMMSJob_GetByPosCode(IN entityId BIGINT, IN posCode VARCHAR(20))
SELECT p.JobID AS JobId FROM JobPosCode p WHERE p.EntityID = entityId AND p.PosCode = posCode;
