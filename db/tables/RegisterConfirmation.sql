CREATE TABLE RegisterConfirmation (
  RegisterConfirmationId BIGINT AUTO_INCREMENT PRIMARY KEY,
  BankingFloatCountId BIGINT NOT NULL,
  FloatNumber INT NOT NULL,
  Confirmed BOOLEAN NOT NULL DEFAULT FALSE,
  KEY (BankingFloatCountId)
);
