-- the safe amounts, safe count refs and petty cash sent as NULL (MinValue, which a cash count does not supply) keep their stored values
CREATE PROCEDURE qryRENVATECBankingFloatCount_Update(IN floatCountRefID BIGINT, IN amountToCompare DOUBLE, IN total DOUBLE, IN variance DOUBLE, IN topSafe DOUBLE, IN bottomSafe DOUBLE,
  IN topSafeCountRefID BIGINT, IN bottomSafeCountRefID BIGINT, IN pettyCash DOUBLE, IN floatcountID BIGINT)
UPDATE BankingFloatCount f SET f.FloatCountRefID = floatCountRefID, f.AmountToCompare = amountToCompare, f.Total = total, f.Variance = variance, f.TopSafe = COALESCE(topSafe, f.TopSafe), f.BottomSafe = COALESCE(bottomSafe, f.BottomSafe),
  f.TopSafeCountRefID = COALESCE(topSafeCountRefID, f.TopSafeCountRefID), f.BottomSafeCountRefID = COALESCE(bottomSafeCountRefID, f.BottomSafeCountRefID), f.PettyCash = COALESCE(pettyCash, f.PettyCash)
WHERE f.FloatCountID = floatcountID;
