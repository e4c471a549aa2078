CREATE PROCEDURE qryMMSKPICategorySubGroup_ListAllWithNotSet()
-- The KPI category sub-groups, after a "Not Set" entry (id 0) for none.
SELECT 0 AS KPICategorySubGroupID, 'Not Set' AS KPICategorySubGroup, -1 AS SortOrder
UNION ALL
SELECT k.KPICategorySubGroupID, k.KPICategorySubGroup, k.SortOrder FROM KPICategorySubGroup k
ORDER BY SortOrder, KPICategorySubGroup;
