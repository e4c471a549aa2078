CREATE PROCEDURE qryMMSProductCostClassification_GetByName(IN name VARCHAR(100))
SELECT p.Name, p.Description FROM ProductCostClassification p WHERE p.Name = name;
