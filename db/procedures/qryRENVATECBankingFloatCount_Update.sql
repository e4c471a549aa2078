CREATE PROCEDURE qryRENVATECBankingFloatCount_Update(IN floatCountRefID BIGINT, IN amountToCompare DOUBLE, IN total DOUBLE, IN variance DOUBLE, IN topSafe DOUBLE, IN bottomSafe DOUBLE,
  IN topSafeCountRefID BIGINT, IN bottomSafeCountRefID BIGINT, IN pettyCash DOUBLE, IN floatcountID BIGINT)
UPDATE BankingFloatCount f SET f.FloatCountRefID = floatCountRefID, f.AmountToCompare = amountToCompare, f.Total = total, f.Variance = variance, f.TopSafe = topSafe, f.BottomSafe = bottomSafe,
  f.TopSafeCountRefID = topSafeCountRefID, f.BottomSafeCountRefID = bottomSafeCountRefID, f.PettyCash = pettyCash
WHERE f.FloatCountID = floatcountID;
