CREATE PROCEDURE qryMMSKPIItemClass_ListAll()
SELECT k.* FROM KPIItemClass k ORDER BY k.SortOrder, k.KPIItemClass;
