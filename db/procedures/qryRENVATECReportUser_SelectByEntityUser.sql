CREATE PROCEDURE qryRENVATECReportUser_SelectByEntityUser(IN entityID BIGINT, IN userID BIGINT)
  -- the active reports that the user, who works at the entity, may see through one of the user's groups
  SELECT r.ReportID, r.ReportName, r.ReportFileName, r.ReportGroupID FROM Report r
  WHERE r.Active AND EXISTS (SELECT 1 FROM EntityUser e WHERE e.EntityID = entityID AND e.UserID = userID)
    AND EXISTS (SELECT 1 FROM ReportSecurity s JOIN GroupUser u ON u.GroupID = s.GroupID WHERE s.ReportID = r.ReportID AND s.Active <> 0 AND u.UserID = userID)
  ORDER BY r.ReportName;
