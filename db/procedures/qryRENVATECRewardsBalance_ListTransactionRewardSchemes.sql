-- the schemes that the customer's points transactions were on, with their totals
CREATE PROCEDURE qryRENVATECRewardsBalance_ListTransactionRewardSchemes(IN customerInformationID BIGINT)
  SELECT p.RewardsSchemeID, s.SchemeName, SUM(p.Quantity) AS Quantity, SUM(p.MonetaryValue) AS MonetaryValue, MAX(p.TransactionDate) AS LastTransactionDate
  FROM RewardsCustomerPoints p LEFT JOIN RewardsScheme s ON s.RewardsSchemeID = p.RewardsSchemeID
  WHERE p.CustomerInformationID = customerInformationID GROUP BY p.RewardsSchemeID, s.SchemeName ORDER BY s.SchemeName, p.RewardsSchemeID;
