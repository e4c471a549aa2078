CREATE PROCEDURE KPIItemClass_ListAllWithNotSet()
-- The KPI item classes, after a "Not Set" entry (id 0) for none.
SELECT 0 AS KPIItemClassID, 'Not Set' AS KPIItemClass, -1 AS SortOrder
UNION ALL
SELECT k.KPIItemClassID, k.KPIItemClass, k.SortOrder FROM KPIItemClass k
ORDER BY SortOrder, KPIItemClass;
