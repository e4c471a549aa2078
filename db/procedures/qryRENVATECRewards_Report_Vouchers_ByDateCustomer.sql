-- the customer's vouchers issued from the start day to the end day, both whole
CREATE PROCEDURE qryRENVATECRewards_Report_Vouchers_ByDateCustomer(IN startDate VARCHAR(30), IN endDate VARCHAR(30), IN customerInformationID BIGINT)
  SELECT v.RewardsVoucherID, v.CustomerInformationID, v.RewardsSchemeID, s.SchemeName, v.EntityID, v.Message, v.DateIssued, v.DateExpires
  FROM RewardsVoucher v LEFT JOIN RewardsScheme s ON s.RewardsSchemeID = v.RewardsSchemeID
  WHERE v.CustomerInformationID = customerInformationID AND v.DateIssued >= DATE(startDate) AND v.DateIssued < DATE(endDate) + INTERVAL 1 DAY
  ORDER BY v.DateIssued, v.RewardsVoucherID;
