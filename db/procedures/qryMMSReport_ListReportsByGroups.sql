CREATE PROCEDURE qryMMSReport_ListReportsByGroups(IN reportGroupID INT, IN audience INT, IN activeOnly BOOLEAN, IN canBeScheduledOnly BOOLEAN, IN userID BIGINT)
  -- the group's reports for the audience that one of the user's groups may see
  SELECT r.ReportID, r.ReportName, r.ReportFileName, r.ReportGroupID, r.Audience, r.Active, r.CanBeScheduled FROM Report r
  WHERE r.ReportGroupID = reportGroupID AND r.Audience = audience AND (NOT activeOnly OR r.Active) AND (NOT canBeScheduledOnly OR r.CanBeScheduled)
    AND EXISTS (SELECT 1 FROM ReportSecurity s JOIN GroupUser u ON u.GroupID = s.GroupID WHERE s.ReportID = r.ReportID AND s.Active <> 0 AND u.UserID = userID)
  ORDER BY r.ReportName;
