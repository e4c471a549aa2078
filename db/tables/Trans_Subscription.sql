CREATE TABLE IF NOT EXISTS Trans_Subscription (
  SubscriptionID BIGINT AUTO_INCREMENT PRIMARY KEY,
  MembershipID BIGINT NOT NULL,
  CustomerInformationID BIGINT,
  StartDate DATETIME,
  EndDate DATETIME,
  Amount DECIMAL(19,4)
);
