CREATE PROCEDURE GetMonthlyTracking(IN startDate DATETIME, IN endDate DATETIME, IN newOwnershipList TEXT, IN value4 INT)
-- loyalty scheme value4 at the stores of the owners listed, for each period ending between the dates: its members by then, those who joined in the period and the vouchers it issued
SELECT p.iPeriodEnd_dt AS AsOfDate, COUNT(DISTINCT IF(c.StartDate < DATE(p.iPeriodEnd_dt) + INTERVAL 1 DAY, c.CustomerInformationID, NULL)) AS Members,
  COUNT(DISTINCT IF(c.StartDate >= p.iPeriodBegin_dt AND c.StartDate < DATE(p.iPeriodEnd_dt) + INTERVAL 1 DAY, c.CustomerInformationID, NULL)) AS NewMembers,
  (SELECT COUNT(*) FROM LoyaltyVoucher v JOIN CustomerInformation vi ON vi.CustomerInformationID = v.CustomerInformationID JOIN Entity ve ON ve.EntityID = vi.EntityID
    WHERE v.LoyaltySchemeID = value4 AND LOCATE(CONCAT('&[', ve.OwnerEntityID, ']'), newOwnershipList) AND v.DateIssued >= p.iPeriodBegin_dt AND v.DateIssued < DATE(p.iPeriodEnd_dt) + INTERVAL 1 DAY) AS Vouchers
FROM PeriodDetail p LEFT JOIN (LoyaltySchemeCustomer c JOIN CustomerInformation ci ON ci.CustomerInformationID = c.CustomerInformationID JOIN Entity e ON e.EntityID = ci.EntityID)
  ON c.LoyaltySchemeID = value4 AND LOCATE(CONCAT('&[', e.OwnerEntityID, ']'), newOwnershipList)
WHERE p.iPeriodEnd_dt BETWEEN startDate AND endDate
GROUP BY p.PeriodDetailID, p.iPeriodBegin_dt, p.iPeriodEnd_dt ORDER BY p.iPeriodEnd_dt;
