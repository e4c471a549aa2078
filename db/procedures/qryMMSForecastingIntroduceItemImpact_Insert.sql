CREATE PROCEDURE qryMMSForecastingIntroduceItemImpact_Insert(IN impact DECIMAL(19,4))
INSERT INTO ForecastingIntroduceItemImpact (Impact) VALUES (impact);
