CREATE PROCEDURE qryRENVATECPrinter_ListAll()
SELECT p.PrinterID, p.Printer, p.Path FROM Printer p ORDER BY p.Printer;
