DROP PROCEDURE IF EXISTS qryMMSSAPSequenceNo_Increment;
DELIMITER //
CREATE PROCEDURE qryMMSSAPSequenceNo_Increment(IN sequenceType TINYINT UNSIGNED)
BEGIN
  -- a sequence type not yet stored starts at 1
  INSERT INTO SAPSequenceNo (SequenceType, SeqNo) VALUES (sequenceType, 1)
    ON DUPLICATE KEY UPDATE SeqNo = SeqNo + 1;
  SELECT s.SequenceType, s.SeqNo FROM SAPSequenceNo s WHERE s.SequenceType = sequenceType;
END//
DELIMITER ;
