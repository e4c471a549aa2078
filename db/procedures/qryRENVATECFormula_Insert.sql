CREATE PROCEDURE qryRENVATECFormula_Insert(IN formulaName VARCHAR(200), IN formula TEXT, IN type VARCHAR(50), IN entityId INT)
  INSERT INTO Formula (FormulaName, Formula, Type, EntityID) VALUES (formulaName, formula, type, entityId);
