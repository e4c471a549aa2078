CREATE PROCEDURE Update_qryMMSEntityAccountsLink_GetByID(IN id BIGINT, IN linkType VARCHAR(50), IN financialInstitution VARCHAR(100), IN userName VARCHAR(100), IN userID VARCHAR(50), IN descriptionType VARCHAR(50),
  IN bSBNumber VARCHAR(20), IN bankAccountNumber VARCHAR(50), IN indicatorType VARCHAR(10), IN transactionCode VARCHAR(10), IN bankAccountTitle VARCHAR(100), IN lodgementReference VARCHAR(50),
  IN traceReference VARCHAR(50), IN remitterName VARCHAR(100), IN directDebitSystem VARCHAR(20), IN aCH_ImmedDest VARCHAR(20), IN aCH_ImmedDestName VARCHAR(50), IN aCH_ImmedOrig VARCHAR(20),
  IN aCH_CompanyID VARCHAR(20), IN aCH_ODFI VARCHAR(20))
UPDATE AccountsLink a JOIN EntityAccountsLink e ON e.AccountsLinkID = a.AccountsLinkID
SET a.LinkType = linkType, a.FinancialInstitution = financialInstitution, a.UserName = userName, a.UserID = userID, a.DescriptionType = descriptionType, a.BSBNumber = bSBNumber,
  a.BankAccountNumber = bankAccountNumber, a.IndicatorType = indicatorType, a.TransactionCode = transactionCode, a.BankAccountTitle = bankAccountTitle, a.LodgementReference = lodgementReference,
  a.TraceReference = traceReference, a.RemitterName = remitterName, a.DirectDebitSystem = directDebitSystem, a.ACH_ImmedDest = aCH_ImmedDest, a.ACH_ImmedDestName = aCH_ImmedDestName,
  a.ACH_ImmedOrig = aCH_ImmedOrig, a.ACH_CompanyID = aCH_CompanyID, a.ACH_ODFI = aCH_ODFI
WHERE e.EntityAccountsLinkID = id;
