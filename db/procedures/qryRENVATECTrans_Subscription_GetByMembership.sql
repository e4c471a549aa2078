CREATE PROCEDURE qryRENVATECTrans_Subscription_GetByMembership(IN membershipID BIGINT)
  SELECT s.SubscriptionID, s.MembershipID, s.CustomerInformationID, s.StartDate, s.EndDate, s.Amount
  FROM Trans_Subscription s WHERE s.MembershipID = membershipID ORDER BY s.StartDate, s.SubscriptionID;
