CREATE PROCEDURE qryMMSEntityAcc_Update(IN id BIGINT, IN salesACC VARCHAR(50), IN accountsReceivableACC VARCHAR(50), IN purchasesACC VARCHAR(50), IN gSTPayableACC VARCHAR(50), IN accountsPayableACC VARCHAR(50), IN taxClass VARCHAR(50),
  IN taxFreeClass VARCHAR(50), IN salesAccClass VARCHAR(50), IN accountsReceivableAccClass VARCHAR(50), IN purchasesAccClass VARCHAR(50), IN gSTPayableAccClass VARCHAR(50), IN accountsPayableAccClass VARCHAR(50), IN salesTaxClass VARCHAR(50))
UPDATE EntityAcc a SET a.SalesACC = salesACC, a.AccountsReceivableACC = accountsReceivableACC, a.PurchasesACC = purchasesACC, a.GSTPayableACC = gSTPayableACC, a.AccountsPayableACC = accountsPayableACC, a.TaxClass = taxClass,
  a.TaxFreeClass = taxFreeClass, a.SalesAccClass = salesAccClass, a.AccountsReceivableAccClass = accountsReceivableAccClass, a.PurchasesAccClass = purchasesAccClass, a.GSTPayableAccClass = gSTPayableAccClass,
  a.AccountsPayableAccClass = accountsPayableAccClass, a.SalesTaxClass = salesTaxClass
WHERE a.EntityAccID = id;
