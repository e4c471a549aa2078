CREATE PROCEDURE qryMMSKPICategorySubGroup_Insert(IN kpiCategorySubGroup VARCHAR(100))
INSERT INTO KPICategorySubGroup (KPICategorySubGroup) VALUES (kpiCategorySubGroup);
