CREATE TABLE Regional (
  CultureName VARCHAR(20) PRIMARY KEY,
  ShortDateFormat VARCHAR(50),
  LongDateFormat VARCHAR(100),
  TimeFormat VARCHAR(50)
);
