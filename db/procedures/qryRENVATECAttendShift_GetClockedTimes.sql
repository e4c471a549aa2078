DROP PROCEDURE IF EXISTS qryRENVATECAttendShift_GetClockedTimes;
CREATE PROCEDURE qryRENVATECAttendShift_GetClockedTimes(IN store VARCHAR(20), IN requestDate DATETIME)
-- the shifts clocked at the store (its store number) on the day
SELECT s.AttendShiftID, s.EmployeeID, u.EmployeeNumber, u.FirstName, u.LastName, s.JobID, s.StartTime, s.EndTime
FROM AttendShift s JOIN Entity e ON e.EntityID = s.EntityID LEFT JOIN Users u ON u.EmployeeID = s.EmployeeID
WHERE e.StoreNumber = store AND s.Active = 1 AND s.StartTime >= DATE(requestDate) AND s.StartTime < DATE(requestDate) + INTERVAL 1 DAY
ORDER BY s.StartTime, s.EmployeeID;
