CREATE TABLE IF NOT EXISTS EmployeeAvailability (
  EmployeeAvailabilityID BIGINT AUTO_INCREMENT PRIMARY KEY,
  EmployeeID BIGINT NOT NULL,
  AvailabilityStartDay SMALLINT NOT NULL,
  AvailabilityEndDay SMALLINT NOT NULL,
  AvailabilityStartTime INT NOT NULL,
  AvailabilityEndTime INT NOT NULL
);
