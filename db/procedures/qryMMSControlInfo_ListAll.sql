CREATE PROCEDURE qryMMSControlInfo_ListAll()
SELECT c.ControlInfoID, c.Description, c.ControlInfoSystemCode, c.Undefined, c.ReportGroup, c.SortOrder, c.InCashUp FROM ControlInfo c ORDER BY c.SortOrder, c.Description;
