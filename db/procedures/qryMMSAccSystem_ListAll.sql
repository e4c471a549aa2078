CREATE PROCEDURE qryMMSAccSystem_ListAll()
SELECT s.AccSystemID, s.AccSystem FROM AccSystem s ORDER BY s.AccSystem;
