CREATE PROCEDURE qryRENVATECPollConfiguation_CheckAnyStoreUsingIpos()
-- iPOS is POS system 1 (PosType.IPos, PollPosSystemLookup.NewWave)
SELECT EXISTS (SELECT 1 FROM PollConfiguration c WHERE c.POSSystem = '1');
