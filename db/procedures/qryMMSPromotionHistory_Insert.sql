DROP PROCEDURE IF EXISTS qryMMSPromotionHistory_Insert;
CREATE PROCEDURE qryMMSPromotionHistory_Insert(IN systemEmployeeID BIGINT, IN effectiveDate DATETIME, IN action VARCHAR(50), IN toJobID BIGINT, IN notes TEXT, IN authorisedBy VARCHAR(256))
INSERT INTO PromotionHistory (SystemEmployeeID, EffectiveDate, Action, ToJobID, Notes, AuthorisedBy) VALUES (systemEmployeeID, effectiveDate, action, toJobID, notes, authorisedBy);
