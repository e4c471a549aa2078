CREATE PROCEDURE qryMMSReport_ListGroups(IN audience INT, IN activeOnly BOOLEAN, IN canBeScheduledOnly BOOLEAN, IN userID BIGINT)
  -- the groups holding a report for the audience that one of the user's groups may see
  SELECT g.ReportGroupID, g.ReportGroup FROM ReportGroup g
  WHERE EXISTS (SELECT 1 FROM Report r JOIN ReportSecurity s ON s.ReportID = r.ReportID AND s.Active <> 0 JOIN GroupUser u ON u.GroupID = s.GroupID
    WHERE r.ReportGroupID = g.ReportGroupID AND r.Audience = audience AND (NOT activeOnly OR r.Active) AND (NOT canBeScheduledOnly OR r.CanBeScheduled) AND u.UserID = userID)
  ORDER BY g.ReportGroup;
