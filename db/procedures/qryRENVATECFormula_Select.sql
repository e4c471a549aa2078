CREATE PROCEDURE qryRENVATECFormula_Select(IN formulaId INT)
  SELECT f.FormulaID, f.FormulaName, f.Formula, f.Type, f.EntityID FROM Formula f WHERE f.FormulaID = formulaId;
