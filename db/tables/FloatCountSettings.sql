CREATE TABLE FloatCountSettings (
  FloatCountSettingsID INT AUTO_INCREMENT PRIMARY KEY,
  Description VARCHAR(100) NOT NULL
);
