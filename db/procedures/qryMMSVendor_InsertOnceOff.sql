CREATE PROCEDURE qryMMSVendor_InsertOnceOff()
INSERT INTO Vendor (VendorName, VendorCode, OnceOff, LocalVendor) SELECT 'Once Off Vendor', 'ONCEOFF', 1, 1 FROM DUAL WHERE NOT EXISTS (SELECT 1 FROM Vendor WHERE OnceOff);
