DELIMITER //
CREATE PROCEDURE Voucher_InsertVoucher(IN customerInformationID BIGINT, IN loyaltySchemeID BIGINT, IN value3 INT, IN voucherValue DOUBLE, IN dateIssued DATETIME, IN value6 VARCHAR(50), IN dateExpires DATETIME)
BEGIN
  INSERT INTO LoyaltyVoucher (CustomerInformationID, LoyaltySchemeID, VoucherValue, DateIssued, DateExpires) VALUES (customerInformationID, loyaltySchemeID, voucherValue, dateIssued, dateExpires);
  SELECT LAST_INSERT_ID();
END//
DELIMITER ;
