DROP PROCEDURE IF EXISTS qryMMSAttendShift_InsertPunchAuthorizationRequest;
CREATE PROCEDURE qryMMSAttendShift_InsertPunchAuthorizationRequest(IN entityId BIGINT, IN attendShiftId BIGINT)
INSERT INTO PunchAuthorizationRequest (EntityID, AttendShiftID) VALUES (entityId, attendShiftId);
