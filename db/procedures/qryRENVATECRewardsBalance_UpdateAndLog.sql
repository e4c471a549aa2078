DELIMITER //
-- logs the customer's points transaction and adds it to their balance on the scheme; answers the balance
CREATE PROCEDURE qryRENVATECRewardsBalance_UpdateAndLog(IN entityID BIGINT, IN entityTypeID BIGINT, IN ownerEntityID BIGINT, IN fiscalYear VARCHAR(20), IN startDate DATETIME,
  IN endDate DATETIME, IN periodNo INT, IN transactionDate DATETIME, IN monthName VARCHAR(20), IN pOSTransactionID BIGINT, IN clerkIDName VARCHAR(100), IN registerNumber BIGINT,
  IN pollPOSID BIGINT, IN customerInformationID BIGINT, IN rewardsSchemeID BIGINT, IN transactionCount DOUBLE, IN transactionAmount DOUBLE, IN systemTransactionID BIGINT,
  IN rewardType VARCHAR(50), IN redeemConversionRate DOUBLE, IN conversionRate DOUBLE, IN transactionType VARCHAR(50), IN quantity DOUBLE, IN monetaryValue DOUBLE,
  IN transactionBaseAmount DECIMAL(19,4), IN systemCurrencyID BIGINT, IN entityCurrencyID BIGINT, IN rewardsSchemeCurrencyID BIGINT, IN systemConversionRate DOUBLE,
  IN entityConversionRate DOUBLE, IN rewardsSchemeConversionRate DOUBLE, IN cardNumber VARCHAR(50))
BEGIN
  INSERT INTO RewardsCustomerPoints (EntityID, EntityTypeID, OwnerEntityID, FiscalYear, StartDate, EndDate, PeriodNo, MonthName, TransactionDate, POSTransactionID, ClerkIDName,
    RegisterNumber, PollPOSID, CustomerInformationID, RewardsSchemeID, TransactionCount, TransactionAmount, SystemTransactionID, RewardType, RedeemConversionRate, ConversionRate,
    TransactionType, Quantity, MonetaryValue, TransactionBaseAmount, SystemCurrencyID, EntityCurrencyID, RewardsSchemeCurrencyID, SystemConversionRate, EntityConversionRate,
    RewardsSchemeConversionRate, CardNumber)
  VALUES (entityID, entityTypeID, ownerEntityID, fiscalYear, startDate, endDate, periodNo, monthName, transactionDate, pOSTransactionID, clerkIDName,
    registerNumber, pollPOSID, customerInformationID, rewardsSchemeID, transactionCount, transactionAmount, systemTransactionID, rewardType, redeemConversionRate, conversionRate,
    transactionType, quantity, monetaryValue, transactionBaseAmount, systemCurrencyID, entityCurrencyID, rewardsSchemeCurrencyID, systemConversionRate, entityConversionRate,
    rewardsSchemeConversionRate, cardNumber);
  INSERT INTO RewardsBalance (CustomerInformationID, RewardsSchemeID, Points, MonetaryValue, TransactionCount, TransactionAmount, LastTransactionDate)
  VALUES (customerInformationID, rewardsSchemeID, quantity, monetaryValue, transactionCount, transactionAmount, transactionDate)
  ON DUPLICATE KEY UPDATE Points = RewardsBalance.Points + quantity, MonetaryValue = RewardsBalance.MonetaryValue + monetaryValue,
    TransactionCount = RewardsBalance.TransactionCount + transactionCount, TransactionAmount = RewardsBalance.TransactionAmount + transactionAmount,
    LastTransactionDate = GREATEST(IFNULL(RewardsBalance.LastTransactionDate, transactionDate), transactionDate);
  SELECT b.CustomerInformationID, b.RewardsSchemeID, b.Points, b.MonetaryValue, b.TransactionCount, b.TransactionAmount, b.LastTransactionDate
  FROM RewardsBalance b WHERE b.CustomerInformationID = customerInformationID AND b.RewardsSchemeID = rewardsSchemeID;
END//
DELIMITER ;
