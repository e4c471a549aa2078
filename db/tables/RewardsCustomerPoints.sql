CREATE TABLE IF NOT EXISTS RewardsCustomerPoints (
  RewardsCustomerPointsID BIGINT AUTO_INCREMENT PRIMARY KEY,
  EntityID BIGINT, EntityTypeID BIGINT, OwnerEntityID BIGINT,
  FiscalYear VARCHAR(20), StartDate DATETIME, EndDate DATETIME, PeriodNo INT, MonthName VARCHAR(20),
  TransactionDate DATETIME, POSTransactionID BIGINT, ClerkIDName VARCHAR(100), RegisterNumber BIGINT, PollPOSID BIGINT,
  CustomerInformationID BIGINT, RewardsSchemeID BIGINT, TransactionCount DOUBLE, TransactionAmount DOUBLE, SystemTransactionID BIGINT,
  RewardType VARCHAR(50), RedeemConversionRate DOUBLE, ConversionRate DOUBLE, TransactionType VARCHAR(50), Quantity DOUBLE, MonetaryValue DOUBLE,
  TransactionBaseAmount DECIMAL(19,4), SystemCurrencyID BIGINT, EntityCurrencyID BIGINT, RewardsSchemeCurrencyID BIGINT,
  SystemConversionRate DOUBLE, EntityConversionRate DOUBLE, RewardsSchemeConversionRate DOUBLE, CardNumber VARCHAR(50)
);
