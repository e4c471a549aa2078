CREATE PROCEDURE qryMMSAPTerms_ListAll()
SELECT t.APTermsID, t.APTerms, t.Days FROM APTerms t ORDER BY t.APTerms;
