CREATE PROCEDURE qryRENVATECReportData_LoyaltyVisitsYetToEarnCoupons(IN startDate DATETIME, IN endDate DATETIME, IN ownershipList TEXT, IN value4 INT)
-- for each period ending between the dates: members of scheme value4 at the listed owners' stores (ids separated by commas) who came on ten or more days by then and have no voucher of the scheme yet
SELECT p.iPeriodEnd_dt, (SELECT COUNT(*) FROM LoyaltySchemeCustomer c JOIN CustomerInformation ci ON ci.CustomerInformationID = c.CustomerInformationID JOIN Entity e ON e.EntityID = ci.EntityID
    WHERE c.LoyaltySchemeID = value4 AND FIND_IN_SET(e.OwnerEntityID, REPLACE(ownershipList, ' ', ''))
      AND (SELECT COUNT(DISTINCT DATE(t.TransactionTime)) FROM TransactionSalesItem t WHERE t.CustomerInformationId = c.CustomerInformationID AND t.TransactionTime < DATE(p.iPeriodEnd_dt) + INTERVAL 1 DAY) >= 10
      AND NOT EXISTS (SELECT 1 FROM LoyaltyVoucher v WHERE v.CustomerInformationID = c.CustomerInformationID AND v.LoyaltySchemeID = value4 AND v.DateIssued < DATE(p.iPeriodEnd_dt) + INTERVAL 1 DAY)) AS PendingCounter
FROM PeriodDetail p WHERE p.iPeriodEnd_dt BETWEEN startDate AND endDate ORDER BY p.iPeriodEnd_dt;
