CREATE PROCEDURE qryMMSKPIItemClass_Insert(IN kpiItemClass VARCHAR(100))
INSERT INTO KPIItemClass (KPIItemClass) VALUES (kpiItemClass);
