CREATE PROCEDURE qryRENVATECPeriodDetail_GetMaximumValues()
SELECT MAX(SequenceCode) AS SequenceCode, MAX(PeriodNo) AS PeriodNo, MAX(iPeriodEnd_dt) AS iPeriodEnd_dt, MAX(sFiscalyear) AS sFiscalyear
FROM PeriodDetail WHERE sFiscalyear = (SELECT MAX(sFiscalyear) FROM PeriodDetail);
