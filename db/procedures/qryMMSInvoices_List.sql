CREATE PROCEDURE qryMMSInvoices_List(IN entityID BIGINT, IN includeInternal BOOLEAN, IN includeExternal BOOLEAN, IN dateToUse SMALLINT, IN fromDate DATETIME, IN toDate DATETIME, IN includeMatched BOOLEAN, IN includeUnmatched BOOLEAN)
-- dateToUse: 0 none, 1 invoice date, 2 due date, 3 create date
SELECT i.*, a.BankAccountTitle AS AccountsLinkDescription FROM InvoiceReconciliation i LEFT JOIN AccountsLink a ON a.AccountsLinkID = i.AccountsLinkID
WHERE i.EntityID = entityID AND ((includeInternal AND NOT i.IsExternal) OR (includeExternal AND i.IsExternal)) AND ((includeMatched AND i.IsMatched <> 0) OR (includeUnmatched AND i.IsMatched = 0))
  AND CASE dateToUse WHEN 1 THEN i.InvoiceDate WHEN 2 THEN i.DueDate WHEN 3 THEN i.CreateDate ELSE fromDate END BETWEEN fromDate AND toDate
ORDER BY i.InvoiceDate, i.InvoiceNumber;
