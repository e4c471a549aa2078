CREATE PROCEDURE qryRENVATECUnit_Update(IN sUnitID BIGINT, IN fConversionRate DOUBLE, IN fRoundTo_qty DOUBLE, IN mRoundTo_amt DECIMAL(19,4), IN sRemark VARCHAR(255))
UPDATE Unit u SET u.fConversionRate = fConversionRate, u.fRoundTo_qty = fRoundTo_qty, u.mRoundTo_amt = mRoundTo_amt, u.sRemark = sRemark WHERE u.sUnitID = sUnitID;
