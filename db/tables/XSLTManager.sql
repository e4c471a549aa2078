CREATE TABLE XSLTManager (
  XSLTManagerID BIGINT AUTO_INCREMENT PRIMARY KEY,
  Name VARCHAR(100) NOT NULL,
  Description VARCHAR(255),
  StoredProcedure VARCHAR(128),
  UserAccess BOOLEAN NOT NULL DEFAULT 0,
  Instructions TEXT,
  FileName VARCHAR(255),
  Frequency VARCHAR(50),
  Active BOOLEAN NOT NULL DEFAULT 1,
  BusinessCalendar BOOLEAN NOT NULL DEFAULT 0,
  CheckExportStatus BOOLEAN NOT NULL DEFAULT 0,
  ServiceMethod VARCHAR(255),
  PeriodEndDateInFilename BOOLEAN NOT NULL DEFAULT 0,
  LimitPerFile INT NOT NULL DEFAULT 0,
  HighWatermark BIGINT
);
-- The POS price update exports (PriceUpdaterBreeze, PriceUpdaterNAXML name them by Name).
INSERT INTO XSLTManager (XSLTManagerID, Name, Description, StoredProcedure, FileName) VALUES
  (170000, 'BreezePriceUpdateExport', 'Breeze register product prices (CSV)', 'qryMMSXSLTExport_BreezePriceUpdate', 'BreezePrices<storeNum>_<yyyy><mm><dd><hh><min><ss>.csv'),
  (170001, 'NAXMLPriceUpdateMTC', 'NAXML merchandise code maintenance', 'qryMMSXSLTExport_NAXMLPriceUpdateMTC', 'MTC<storeNum>_<yyyy><mm><dd><hh><min><ss>.xml'),
  (170002, 'NAXMLPriceUpdateITT', 'NAXML item maintenance (prices)', 'qryMMSXSLTExport_NAXMLPriceUpdateITT', 'ITT<storeNum>_<yyyy><mm><dd><hh><min><ss>.xml');
