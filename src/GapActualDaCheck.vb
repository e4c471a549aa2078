Imports Brinofen.Common
Imports Brinofen.BusinessObjects
Imports Brinofen.Common.Utils
Imports Brinofen.Services.Interfaces
Imports Brinofen.Inventory.Data.Interfaces
Imports Brinofen.Inventory.BusinessObjects

''' <summary>
''' The GapActual Da check checks that the current GAP as a percentage is within the configured threshold for the
''' gap percent.
''' </summary>
''' <remarks></remarks>
Public Class GapActualDaCheck
    Inherits GapDaCheck

#Region "Fields"

    Private _transactionStockCountLocationRepository As ITransactionStockCountLocationRepository
    Private _mxDayService As IMxDayService

#End Region

#Region "Properties"

    Private ReadOnly Property TransactionStockCountLocationRepository As ITransactionStockCountLocationRepository
        Get
            If _transactionStockCountLocationRepository Is Nothing Then
                ' Resolved on first use and kept for the life of this instance.
                _transactionStockCountLocationRepository = IoC.Resolve(Of ITransactionStockCountLocationRepository)()
            End If
            Return _transactionStockCountLocationRepository
        End Get
    End Property

    Private ReadOnly Property MxDayService As IMxDayService
        Get
            If _mxDayService Is Nothing Then
                _mxDayService = Common.IoC.Resolve(Of IMxDayService)()
            End If
            Return _mxDayService
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As DaCategoryEnum
        Get
            Category = DaCategoryEnum.GapActualDa
        End Get
    End Property

#End Region

#Region "CheckStore"

    ''' <summary>
    ''' The CheckStore sub's job is to check if the current GAP as a percentage is within the configured threshold for the
    ''' gap percent. It then returns the result of this check as a DataAssuranceResult.
    ''' </summary>
    ''' <param name="entityId"></param>
    ''' <returns>DataAssuranceResult</returns>
    ''' <remarks></remarks>
    Public Overrides Function CheckStore(entityId As Long) As DataAssuranceResult

        'Get the Gap Target percent from the GapDaCheck super class
        Dim gapTargetPercent As Decimal
        Dim gapActualPercent As Decimal
        Dim gapTargetThreshold As Integer
        Dim isSuccessful As Boolean
        Dim result As DataAssuranceResult

        If Range.Start = Range.End Then 'Will return successful if date range selected is a single day
            Dim isGapActualDaSuspensionFlagged As Boolean = False
            ' For a single day no gap is calculated and the result always succeeds. It only
            ' records whether an Actual stock count was applied between that day's open and close.
            ' With no MxDay the flag stays False.
            Dim mxDay As MxDay = MxDayService.GetForCalendarDay_ReturnDay(entityId, Range.Start)
            If mxDay IsNot Nothing Then
                Dim actualStockCountLocations As List(Of StockCountLocation) = TransactionStockCountLocationRepository.GetByApplyDate(entityId, mxDay.DayOpen, mxDay.DayClose)
                If actualStockCountLocations.Any(Function(x) x.StockCountTypeID = StockCountTypeEnum.Actual) Then
                    isGapActualDaSuspensionFlagged = True
                End If
            End If

            ' The final argument carries the suspension flag.
            result = New DataAssuranceResult(entityId, Range, Category, 0, True, String.Empty, Nothing, String.Empty, Nothing, isGapActualDaSuspensionFlagged)
        Else
            'Get the Gap Target first in order to set the GapTarget properly
            gapTargetPercent = GetGapTargetPercent(entityId)
            'The GapActual returned should be 0 if both counts or one of the counts doesn't exist
            If gapTargetPercent = 0 Then
                ' With no target both displayed values are zero ("  0.00%" and "  0.00") and the
                ' check succeeds.
                result = New DataAssuranceResult(entityId, Range, Category, 0, True, String.Format("{0,6:0.00}%", 0), Nothing, String.Format("{0,6:0.00}", 0))
            Else
                ' The threshold used below is an integer read with the default entity ID, so all
                ' stores share one band around their own target.
                gapActualPercent = GetGapActualPercent(entityId)

                'Get the configured GapTargetThreshold
                gapTargetThreshold = ConfigurationService.GetConfigurationInteger(ConfigurationEnum.GapTargetThreshold, BusinessConstants.DEFAULT_ENTITY_ID)

                'Is the current GapActual within the threshold of the GapTarget 
                isSuccessful = (gapTargetPercent - gapTargetThreshold <= gapActualPercent) And (gapActualPercent <= gapTargetPercent + gapTargetThreshold)

                ' The band is inclusive at both ends: target 30 with threshold 2 passes actual
                ' values from 28 to 32, and 27.99 fails. IsIncluded is set False only on this
                ' path.
                result = New DataAssuranceResult(entityId, Range, Category, gapActualPercent, isSuccessful,
                    String.Format("{0,6:0.00}%", gapActualPercent),
                    Nothing,
                    String.Format("{0,6:0.00}", gapTargetPercent),
                    Nothing,
                    True) With {.IsIncluded = False}
            End If
        End If

        Return result

    End Function

#End Region

End Class
