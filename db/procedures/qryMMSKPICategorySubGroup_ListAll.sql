CREATE PROCEDURE qryMMSKPICategorySubGroup_ListAll()
SELECT k.* FROM KPICategorySubGroup k ORDER BY k.SortOrder, k.KPICategorySubGroup;
