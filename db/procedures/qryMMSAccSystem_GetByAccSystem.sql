CREATE PROCEDURE qryMMSAccSystem_GetByAccSystem(IN accSystem VARCHAR(50))
SELECT s.AccSystemID, s.AccSystem FROM AccSystem s WHERE s.AccSystem = accSystem ORDER BY s.AccSystemID;
