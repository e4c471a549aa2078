CREATE PROCEDURE KPICategory_ListAll()
  SELECT k.KPICategoryID, k.KPICategory, k.SortOrder, k.KPICategorySubGroupID FROM KPICategory k ORDER BY k.SortOrder, k.KPICategory;
