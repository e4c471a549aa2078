CREATE PROCEDURE qryRENVATECPollPOSItemMapping_Insert(IN pollPOSID BIGINT, IN pollCode VARCHAR(50), IN salesItemID BIGINT)
INSERT INTO PollPOSItemMapping (PollPOSID, PollCode, SalesItemID) VALUES (pollPOSID, pollCode, salesItemID);
