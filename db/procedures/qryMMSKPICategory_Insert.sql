CREATE PROCEDURE qryMMSKPICategory_Insert(IN newCategory VARCHAR(100))
INSERT INTO KPICategory (KPICategory) VALUES (newCategory);
