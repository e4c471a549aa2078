CREATE PROCEDURE qryMMSExportEntityAccSystemAccountClass_ListExportEntityAccSystems(IN userID BIGINT)
SELECT DISTINCT c.ExportEntityID, c.AccSystemID, s.AccSystem FROM ExportEntityAccSystemAccountClass c JOIN AccSystem s ON s.AccSystemID = c.AccSystemID
JOIN EntityUser u ON u.EntityID = c.ExportEntityID AND u.UserID = userID ORDER BY c.ExportEntityID, s.AccSystem;
