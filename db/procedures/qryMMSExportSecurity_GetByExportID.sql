CREATE PROCEDURE qryMMSExportSecurity_GetByExportID(IN exportID INT)
  SELECT s.ExportID, s.GroupID, g.GroupName, s.Active FROM ExportSecurity s LEFT JOIN `Group` g ON g.GroupID = s.GroupID WHERE s.ExportID = exportID ORDER BY s.GroupID;
