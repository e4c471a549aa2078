CREATE PROCEDURE qryMMSKPICategory_ListAll()
SELECT k.* FROM KPICategory k ORDER BY k.SortOrder, k.KPICategory;
