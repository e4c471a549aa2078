DELIMITER //
CREATE PROCEDURE qryRENVATECAccountsLink_Insert_ACH(IN linkType VARCHAR(50), IN financialInstitution VARCHAR(100), IN userName VARCHAR(100), IN userID VARCHAR(50), IN descriptionType VARCHAR(50), IN bSBNumber VARCHAR(20),
  IN bankAccountNumber VARCHAR(50), IN indicatorType VARCHAR(10), IN transactionCode VARCHAR(10), IN bankAccountTitle VARCHAR(100), IN lodgementReference VARCHAR(50), IN traceReference VARCHAR(50),
  IN remitterName VARCHAR(100), IN directDebitSystem VARCHAR(20), IN aCH_ImmedDest VARCHAR(20), IN aCH_ImmedDestName VARCHAR(50), IN aCH_ImmedOrig VARCHAR(20), IN aCH_CompanyID VARCHAR(20), IN aCH_ODFI VARCHAR(20))
BEGIN
  INSERT INTO AccountsLink (LinkType, FinancialInstitution, UserName, UserID, DescriptionType, BSBNumber, BankAccountNumber, IndicatorType, TransactionCode, BankAccountTitle, LodgementReference, TraceReference,
    RemitterName, DirectDebitSystem, ACH_ImmedDest, ACH_ImmedDestName, ACH_ImmedOrig, ACH_CompanyID, ACH_ODFI)
  VALUES (linkType, financialInstitution, userName, userID, descriptionType, bSBNumber, bankAccountNumber, indicatorType, transactionCode, bankAccountTitle, lodgementReference, traceReference,
    remitterName, directDebitSystem, aCH_ImmedDest, aCH_ImmedDestName, aCH_ImmedOrig, aCH_CompanyID, aCH_ODFI);
  SELECT LAST_INSERT_ID() AS KeyColumn;
END//
DELIMITER ;
