CREATE PROCEDURE qryRENVATECMonitor_ProcessRawData()
-- the raw data logged becomes each monitor's data, its status set by the alarm thresholds: Critical 2, Warning 1, Ok 0, Information -3 (not a number)
UPDATE EntityMonitor m JOIN tbEntityMonitorRaw r ON r.EntityId = m.EntityID AND r.ServiceType = m.ServiceType AND r.ServiceFunction = m.ServiceFunction
SET m.Status = CASE
      WHEN r.RawData NOT REGEXP '^-?[0-9]+([.][0-9]+)?$' THEN -3
      WHEN (IFNULL(m.ErrorMinThreshold, '') <> '' AND CAST(r.RawData AS DECIMAL(30,6)) < CAST(m.ErrorMinThreshold AS DECIMAL(30,6)))
        OR (IFNULL(m.ErrorMaxThreshold, '') <> '' AND CAST(r.RawData AS DECIMAL(30,6)) > CAST(m.ErrorMaxThreshold AS DECIMAL(30,6))) THEN 2
      WHEN (IFNULL(m.WarningMinThreshold, '') <> '' AND CAST(r.RawData AS DECIMAL(30,6)) < CAST(m.WarningMinThreshold AS DECIMAL(30,6)))
        OR (IFNULL(m.WarningMaxThreshold, '') <> '' AND CAST(r.RawData AS DECIMAL(30,6)) > CAST(m.WarningMaxThreshold AS DECIMAL(30,6))) THEN 1
      ELSE 0 END,
    m.Data = r.RawData, m.LastUpdated = UTC_TIMESTAMP()
WHERE r.RawData IS NOT NULL;
