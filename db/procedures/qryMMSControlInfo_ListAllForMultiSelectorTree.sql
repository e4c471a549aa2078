CREATE PROCEDURE qryMMSControlInfo_ListAllForMultiSelectorTree()
-- the control info grouped under its system code (the user's own under none)
SELECT c.ControlInfoID, c.Description, IFNULL(c.ControlInfoSystemCode, '') AS ControlInfoSystemCode FROM ControlInfo c ORDER BY c.ControlInfoSystemCode, c.SortOrder, c.Description;
