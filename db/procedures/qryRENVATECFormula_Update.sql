CREATE PROCEDURE qryRENVATECFormula_Update(IN formulaId INT, IN formulaName VARCHAR(200), IN formula TEXT, IN type VARCHAR(50), IN entityId INT)
  UPDATE Formula f SET f.FormulaName = formulaName, f.Formula = formula, f.Type = type, f.EntityID = entityId WHERE f.FormulaID = formulaId;
