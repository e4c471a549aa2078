CREATE PROCEDURE qryRENVATECBankingDeposit_GetInvalidBagNo(IN bagNoList TEXT, IN delimiter VARCHAR(5))
-- the bag numbers of the list that no deposit carries
WITH RECURSIVE bags (BagNo, Rest) AS (
  SELECT SUBSTRING_INDEX(bagNoList, delimiter, 1), IF(LOCATE(delimiter, bagNoList) > 0, SUBSTRING(bagNoList, LOCATE(delimiter, bagNoList) + CHAR_LENGTH(delimiter)), NULL)
  UNION ALL
  SELECT SUBSTRING_INDEX(Rest, delimiter, 1), IF(LOCATE(delimiter, Rest) > 0, SUBSTRING(Rest, LOCATE(delimiter, Rest) + CHAR_LENGTH(delimiter)), NULL) FROM bags WHERE Rest IS NOT NULL)
SELECT TRIM(g.BagNo) AS BagNo FROM bags g WHERE TRIM(g.BagNo) <> '' AND NOT EXISTS (SELECT 1 FROM BankingDeposit d WHERE d.BagNo = TRIM(g.BagNo));
