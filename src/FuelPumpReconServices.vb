' Provides shared wrappers over EntityFuelPumpReconRepository for per-pump reconciliation rows,
' keyed by entity and business day. Most members accept an optional SqlTransaction and pass it
' straight through, so callers can keep these reads and deletes inside their own unit of work.
' GetPumpRecon loads a single pump's row, and IsMeterReadingAuthorised builds on it to decide
' whether that pump's reading is locked. The delete methods remove reconciliation rows by the
' event, pump or tank they reference.
Option Strict On
Option Explicit On

Imports Brinofen.BusinessObjects.FuelManagement
Imports Brinofen.Data.Core.FuelManagement

Public Class FuelPumpReconServices

#Region "Queries..."

    Public Shared Function ListPumpReconciliation(ByVal entityID As Long, ByVal businessDay As Date) As FuelPumpReconDetailList
        ' Takes no transaction, so it reads outside any transaction the caller has open and will
        ' not see that transaction's uncommitted rows.
        Return New FuelPumpReconDetailList(EntityFuelPumpReconRepository.qryRENVATECEntityFuelPumpRecon_ListPumpReconsiliation_Reader(entityID, businessDay))

    End Function

    Public Shared Function GetPumpRecon(ByVal entityID As Long, ByVal businessDay As Date, ByVal entityPumpID As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As EntityFuelPumpRecon
        Dim fuelPumpRecon As EntityFuelPumpRecon = Nothing

        Try
            ' Only the first row is read and any extra rows are ignored. If no row exists the
            ' result stays Nothing. Using closes the reader even when the constructor throws.
            Using _datareader As IDataReader = EntityFuelPumpReconRepository.GetPumpRecon_Reader(entityID, businessDay, entityPumpID, transaction)
                If _datareader.Read() Then fuelPumpRecon = New EntityFuelPumpRecon(_datareader)
            End Using
        Catch ex As Exception
            ' The rethrow happens only when the policy asks for it. Otherwise the exception is
            ' swallowed and Nothing is returned, which callers cannot tell apart from "no row".
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

        End Try

        Return fuelPumpRecon

    End Function

#End Region

#Region "Updates..."

    Public Shared Sub AuthoriseMeterReading(ByVal entityID As Long, ByVal businessDay As Date, ByVal status As Boolean, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing)
        EntityFuelPumpReconRepository.AuthoriseMeterReading(entityID, businessDay, status, transaction)

    End Sub

    Public Shared Function IsAllMeterReadingAuthorised(ByVal entityID As Long, ByVal businessDay As Date, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Boolean
        ' Runs two separate count queries. For example, 0 unauthorised and 3 authorised returns
        ' True. 0 and 0 returns False, so a day with no rows at all does not count as fully
        ' authorised.
        If (EntityFuelPumpReconRepository.GetCountofUnauthorised_Scalar(entityID, businessDay, transaction) = 0 AndAlso EntityFuelPumpReconRepository.GetCountofAuthorised_Scalar(entityID, businessDay, transaction) > 0) Then Return True Else Return False

    End Function

    Public Shared Function IsMeterReadingAuthorised(ByVal entityID As Long, ByVal businessDay As Date, ByVal entityPumpID As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Boolean
        Dim fuelPumpRecon As EntityFuelPumpRecon = GetPumpRecon(entityID, businessDay, entityPumpID, transaction)
        ' A missing row returns False, so a pump with no reconciliation row for the day is treated
        ' as not authorised.
        If (Not fuelPumpRecon Is Nothing AndAlso fuelPumpRecon.Status) Then Return True Else Return False

    End Function

#End Region

#Region "Deletes..."

    ''' <summary>
    ''' Returns the repository's affected-row count, which is 0 when nothing referenced the event.
    ''' </summary>
    Public Shared Function DeleteByReadingEventID(ByVal dipEventID As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer

        Return EntityFuelPumpReconRepository.DeleteByReadingEventID(dipEventID, transaction)

    End Function

    Public Shared Function DeleteByManualReadingEventID(ByVal dipEventID As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer

        Return EntityFuelPumpReconRepository.DeleteByManualReadingEventID(dipEventID, transaction)

    End Function

    ' Validation to cap variance limit
    Public Shared Function IsOverVarianceToleranceLimit(ByVal entityID As Long, ByVal businessDay As Date, ByVal limit As Decimal, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Boolean
        Return EntityFuelPumpReconRepository.GetVarianceOverLimitCount_Scalar(entityID, businessDay, limit, transaction) > 0
    End Function

    ''' <summary>
    ''' Returns the number of rows removed for the pump across all days.
    ''' </summary>
    Public Shared Function DeleteByEntityPumpID(ByVal entityPumpID As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer

        Return EntityFuelPumpReconRepository.DeleteByEntityPumpID(entityPumpID, transaction)

    End Function

    ''' <summary>
    ''' Returns the number of rows removed for the tank, passed through from the repository.
    ''' </summary>
    Public Shared Function DeleteByEntityTankID(ByVal entityTankID As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer

        Return EntityFuelPumpReconRepository.DeleteByEntityTankID(entityTankID, transaction)

    End Function

#End Region

End Class
