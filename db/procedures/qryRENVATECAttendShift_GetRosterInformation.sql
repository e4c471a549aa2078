DROP PROCEDURE IF EXISTS qryRENVATECAttendShift_GetRosterInformation;
CREATE PROCEDURE qryRENVATECAttendShift_GetRosterInformation(IN store VARCHAR(20), IN requestDate DATETIME)
-- the shifts rostered at the store (its store number) on the day
SELECT s.AttendShiftID, s.EmployeeID, u.EmployeeNumber, u.FirstName, u.LastName, s.JobID, s.RostStartTime, s.RostEndTime
FROM AttendShift s JOIN Entity e ON e.EntityID = s.EntityID LEFT JOIN Users u ON u.EmployeeID = s.EmployeeID
WHERE e.StoreNumber = store AND s.Active = 1 AND s.RostStartTime >= DATE(requestDate) AND s.RostStartTime < DATE(requestDate) + INTERVAL 1 DAY
ORDER BY s.RostStartTime, s.EmployeeID;
