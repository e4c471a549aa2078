CREATE PROCEDURE qryMMSFeeSetting_Get()
SELECT f.IncludeFeesInPayment, f.IncludeInvoicesInPayment, f.PolledSalesThreshold, f.IncludeInvoiceStepInBA FROM FeeSetting f ORDER BY f.FeeSettingID LIMIT 1;
