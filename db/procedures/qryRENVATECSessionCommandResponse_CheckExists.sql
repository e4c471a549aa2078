CREATE PROCEDURE qryRENVATECSessionCommandResponse_CheckExists(IN sessionCommandID INT, IN machineID VARCHAR(100), IN responseID INT, IN responseDate DATETIME)
SELECT r.* FROM SessionCommandResponse r WHERE r.SessionCommandID = sessionCommandID AND r.MachineID = machineID AND r.ResponseID = responseID AND r.ResponseDate = responseDate;
