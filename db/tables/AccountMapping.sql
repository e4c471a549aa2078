CREATE TABLE IF NOT EXISTS AccountMapping (
  AccountMappingID BIGINT AUTO_INCREMENT PRIMARY KEY,
  AccountMapping VARCHAR(100),
  AccountMappingDesc VARCHAR(255)
);
