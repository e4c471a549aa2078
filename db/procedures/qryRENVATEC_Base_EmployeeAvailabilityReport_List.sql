DROP PROCEDURE IF EXISTS qryRENVATEC_Base_EmployeeAvailabilityReport_List;
CREATE PROCEDURE qryRENVATEC_Base_EmployeeAvailabilityReport_List(IN entityID BIGINT)
-- the availability windows of the entity's employees
SELECT a.EmployeeID, a.AvailabilityStartDay, a.AvailabilityEndDay, a.AvailabilityStartTime, a.AvailabilityEndTime, u.FirstName, u.LastName, u.EmployeeNumber
FROM EmployeeAvailability a JOIN Users u ON u.EmployeeID = a.EmployeeID
WHERE u.EntityID = entityID
ORDER BY u.LastName, u.FirstName, a.EmployeeID, a.AvailabilityStartDay;
