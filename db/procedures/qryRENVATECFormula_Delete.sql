CREATE PROCEDURE qryRENVATECFormula_Delete(IN formulaId INT)
  DELETE f FROM Formula f WHERE f.FormulaID = formulaId;
