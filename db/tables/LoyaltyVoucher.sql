CREATE TABLE IF NOT EXISTS LoyaltyVoucher (
  LoyaltyVoucherID BIGINT AUTO_INCREMENT PRIMARY KEY,
  CustomerInformationID BIGINT NOT NULL,
  LoyaltySchemeID BIGINT NOT NULL,
  VoucherValue DECIMAL(19,4),
  DateIssued DATETIME,
  DateExpires DATETIME
);
