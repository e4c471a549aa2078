CREATE PROCEDURE qryRENVATECFormula_ListAll(IN type VARCHAR(50), IN entityID INT)
  SELECT f.FormulaID, f.FormulaName, f.Formula, f.Type, f.EntityID FROM Formula f WHERE f.Type = type AND f.EntityID = entityID ORDER BY f.FormulaName;
