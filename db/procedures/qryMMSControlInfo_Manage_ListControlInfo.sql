CREATE PROCEDURE qryMMSControlInfo_Manage_ListControlInfo()
-- the control info that a user keys in (not defined by a POS system code)
SELECT c.ControlInfoID, c.Description, c.SortOrder, c.InCashUp FROM ControlInfo c WHERE c.ControlInfoSystemCode IS NULL ORDER BY c.SortOrder, c.Description;
