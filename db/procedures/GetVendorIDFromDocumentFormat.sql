CREATE PROCEDURE GetVendorIDFromDocumentFormat(IN documentFormatID BIGINT)
-- a vendor's documents are owned by the vendor
SELECT d.OwnerID AS VendorID FROM DocumentFormat f JOIN Document d ON d.DocumentID = f.DocumentID WHERE f.DocumentFormatID = documentFormatID;
