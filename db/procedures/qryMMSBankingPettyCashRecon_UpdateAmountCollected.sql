CREATE PROCEDURE qryMMSBankingPettyCashRecon_UpdateAmountCollected(IN bankingPettyCashReconID BIGINT, IN bankingCloseID BIGINT, IN reconGLAccountNumber VARCHAR(50), IN taxable BOOLEAN,
  IN gst DECIMAL(19,4), IN amountCollected DECIMAL(19,4), IN gstCollected DECIMAL(19,4), IN updateAuthorise VARCHAR(50), IN collected BOOLEAN, IN hoConfirmedByUserID BIGINT, IN lHoClerkAuth BOOLEAN)
UPDATE BankingPettyCashRecon r SET r.ReconGLAccountNumber = reconGLAccountNumber, r.Taxable = taxable, r.GST = gst, r.AmountCollected = amountCollected, r.GSTCollected = gstCollected,
  r.UpdateAuthorise = updateAuthorise, r.Collected = collected, r.HOConfirmedByUserID = hoConfirmedByUserID, r.HoClerkAuth = lHoClerkAuth
WHERE r.BankingPettyCashReconID = bankingPettyCashReconID AND r.BankingCloseID = bankingCloseID;
