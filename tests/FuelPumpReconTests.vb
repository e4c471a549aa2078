Imports System.Data.SqlClient
Imports Brinofen.Data

Public Class FuelPumpReconTests

    ' MariaDB syntax: the stand-in runs a batch as it comes.
    Shared Sub New()
        Using connection As SqlConnection = DataUtility.CreateSqlConnection()
            connection.Open()
            DataUtility.CreateCommand("
CREATE OR REPLACE TABLE bodyFpMeterReading (Entity BIGINT, TradingDay DATETIME, Authorised BOOLEAN);
INSERT INTO bodyFpMeterReading VALUES (1, '2026-12-14', TRUE), (1, '2026-12-14', TRUE), (2, '2026-12-14', TRUE), (2, '2026-12-14', FALSE);
CREATE OR REPLACE PROCEDURE GetCountofAuthorised(IN entityID BIGINT, IN businessDay DATETIME)
  SELECT COUNT(*) FROM bodyFpMeterReading WHERE Entity = entityID AND TradingDay = businessDay AND Authorised;
CREATE OR REPLACE PROCEDURE GetCountofUnauthorised(IN entityID BIGINT, IN businessDay DATETIME)
  SELECT COUNT(*) FROM bodyFpMeterReading WHERE Entity = entityID AND TradingDay = businessDay AND NOT Authorised", connection, Nothing, 0, CommandType.Text).ExecuteNonQuery()
        End Using
    End Sub

    <Fact>
    Public Sub MeterReadingsAreAuthorisedOnlyWhenAllOfAtLeastOneAre()
        Dim day As New Date(2026, 12, 14)
        Assert.True(FuelPumpReconServices.IsAllMeterReadingAuthorised(1, day))
        Assert.False(FuelPumpReconServices.IsAllMeterReadingAuthorised(2, day))
        Assert.False(FuelPumpReconServices.IsAllMeterReadingAuthorised(3, day))
    End Sub

End Class
