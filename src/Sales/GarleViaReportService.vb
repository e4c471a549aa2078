' Runs head-office report queries for a single entity, fiscal year and period number, and returns
' each result as a raw DataSet. Every Shared function passes its three arguments unchanged to the
' matching ReportData call and returns what comes back. The class keeps no state, so the functions
' can be called in any order. Exceptions go to the Enterprise Library policy named "Service
' Policy" and are rethrown only when that policy asks for it; otherwise the function returns
' Nothing. PSA tracking and sales first read the LikeStores customisation and choose between two
' data calls based on its value.
Imports Brinofen.BusinessObjects
Imports Brinofen.Data.Core
Imports Brinofen.MdxData
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Namespace Sales
  ''' <summary>
  ''' Holds only Shared functions and no fields, so nothing carries over from one call to the next.
  ''' </summary>
  Public Class GarleViaReportService


    ''' <summary>
    ''' Returns the DataSet from HO_ProductGPByStore without checking or reshaping its rows, unlike
    ''' the list-building version in GarleViaReportService2.
    ''' </summary>
    Public Shared Function GetProductGPByStore(ByVal fiscalYear As String, ByVal periodNo As Integer, ByVal entityID As Long) As System.Data.DataSet
      ' Stays Nothing until the data call succeeds, so an exception the policy swallows reaches
      ' the caller as Nothing rather than as an empty DataSet.
      Dim ds As System.Data.DataSet = Nothing
      Try
        ds = Brinofen.MdxData.ReportData.HO_ProductGPByStore(fiscalYear, periodNo, entityID)

      Catch Ex As Exception
        ' HandleException runs the handlers configured for "Service Policy" and returns True when
        ' the exception should be rethrown; a bare Throw keeps the original stack trace.
        If ExceptionPolicy.HandleException(Ex, "Service Policy") Then
          Throw
        End If
      End Try
      Return ds
    End Function

    ''' <summary>
    ''' Same pass-through shape as GetProductGPByStore, calling HO_AvailableMargin instead.
    ''' </summary>
    Public Shared Function GetAvailableMargin(ByVal fiscalYear As String, ByVal periodNo As Integer, ByVal entityID As Long) As System.Data.DataSet
      Dim ds As System.Data.DataSet = Nothing
      Try
        ds = Brinofen.MdxData.ReportData.HO_AvailableMargin(fiscalYear, periodNo, entityID)

      Catch Ex As Exception
        If ExceptionPolicy.HandleException(Ex, "Service Policy") Then
          Throw
        End If
      End Try
      Return ds
    End Function

    ''' <summary>
    ''' In this class only PSA tracking and sales branch on configuration; every other report always
    ''' uses a single data call.
    ''' </summary>
    Public Shared Function GetPSATracking(ByVal fiscalYear As String, ByVal periodNo As Integer, ByVal entityID As Long) As System.Data.DataSet
      Dim ds As System.Data.DataSet = Nothing
      Try
        ' The customisation is read on every call, so a changed LikeStores setting applies to the
        ' next request. Any value other than 1, including 0, selects the NoLikeStores query.
        If CustomisationService.GetCustomisation(Brinofen.BusinessObjects.MxCustomisation.CustomisationFunction.LikeStores, 0, Nothing) = 1 Then
          ds = Brinofen.MdxData.ReportData.HO_PSATracking(fiscalYear, periodNo, entityID)
        Else
          ds = Brinofen.MdxData.ReportData.HO_PSATrackingNoLikeStores(fiscalYear, periodNo, entityID)
        End If

      Catch Ex As Exception
        If ExceptionPolicy.HandleException(Ex, "Service Policy") Then
          Throw
        End If
      End Try
      Return ds
    End Function

    Public Shared Function GetSales(ByVal fiscalYear As String, ByVal periodNo As Integer, ByVal entityID As Long) As System.Data.DataSet
      Dim ds As System.Data.DataSet = Nothing
      Try
        ' Uses the same LikeStores switch as GetPSATracking, choosing between HO_Sales and
        ' HO_SalesNoLikeStores with identical arguments.
        If CustomisationService.GetCustomisation(Brinofen.BusinessObjects.MxCustomisation.CustomisationFunction.LikeStores, 0, Nothing) = 1 Then
          ds = Brinofen.MdxData.ReportData.HO_Sales(fiscalYear, periodNo, entityID)
        Else
          ds = Brinofen.MdxData.ReportData.HO_SalesNoLikeStores(fiscalYear, periodNo, entityID)
        End If

      Catch Ex As Exception
        If ExceptionPolicy.HandleException(Ex, "Service Policy") Then
          Throw
        End If
      End Try
      Return ds
    End Function

    Public Shared Function GetSellingSkills(ByVal fiscalYear As String, ByVal periodNo As Integer, ByVal entityID As Long) As System.Data.DataSet
      Dim ds As System.Data.DataSet = Nothing
      Try
        ds = Brinofen.MdxData.ReportData.HO_SellingSkills(fiscalYear, periodNo, entityID)

      Catch Ex As Exception
        If ExceptionPolicy.HandleException(Ex, "Service Policy") Then
          Throw
        End If
      End Try
      Return ds
    End Function

    Public Shared Function GetSpeedOfService(ByVal fiscalYear As String, ByVal periodNo As Integer, ByVal entityID As Long) As System.Data.DataSet
      Dim ds As System.Data.DataSet = Nothing
      Try
        ds = Brinofen.MdxData.ReportData.HO_SpeedOfService(fiscalYear, periodNo, entityID)

      Catch Ex As Exception
        If ExceptionPolicy.HandleException(Ex, "Service Policy") Then
          Throw
        End If
      End Try
      Return ds
    End Function

    ''' <summary>
    ''' The percentage figures come from their own data call and are not computed from
    ''' GetSpeedOfService's result.
    ''' </summary>
    Public Shared Function GetSpeedOfServicePerc(ByVal fiscalYear As String, ByVal periodNo As Integer, ByVal entityID As Long) As System.Data.DataSet
      Dim ds As System.Data.DataSet = Nothing
      Try
        ds = Brinofen.MdxData.ReportData.HO_SpeedOfServicePerc(fiscalYear, periodNo, entityID)

      Catch Ex As Exception
        If ExceptionPolicy.HandleException(Ex, "Service Policy") Then
          Throw
        End If
      End Try
      Return ds
    End Function

    ''' <summary>
    ''' Has no list-returning counterpart in GarleViaReportService2, so statistics are only available
    ''' per single entity.
    ''' </summary>
    Public Shared Function GetStatistics(ByVal fiscalYear As String, ByVal periodNo As Integer, ByVal entityID As Long) As System.Data.DataSet
      Dim ds As System.Data.DataSet = Nothing
      Try
        ds = Brinofen.MdxData.ReportData.HO_Statistics(fiscalYear, periodNo, entityID)

      Catch Ex As Exception
        If ExceptionPolicy.HandleException(Ex, "Service Policy") Then
          Throw
        End If
      End Try
      Return ds
    End Function

    Public Shared Function GetWeeklyBankingMonitor(ByVal fiscalYear As String, ByVal periodNo As Integer, ByVal entityID As Long) As System.Data.DataSet
      Dim ds As System.Data.DataSet = Nothing
      Try
        ds = Brinofen.MdxData.ReportData.HO_WeeklyBankingMonitor(fiscalYear, periodNo, entityID)

      Catch Ex As Exception
        If ExceptionPolicy.HandleException(Ex, "Service Policy") Then
          Throw
        End If
      End Try
      Return ds
    End Function

    Public Shared Function GetCashVariance(ByVal fiscalYear As String, ByVal periodNo As Integer, ByVal entityID As Long) As System.Data.DataSet
      Dim ds As System.Data.DataSet = Nothing
      Try
        ds = Brinofen.MdxData.ReportData.HO_CashVariance(fiscalYear, periodNo, entityID)

      Catch Ex As Exception
        If ExceptionPolicy.HandleException(Ex, "Service Policy") Then
          Throw
        End If
      End Try
      Return ds
    End Function
    ''' <summary>
    ''' Like the other queries, this forwards fiscalYear, periodNo and entityID unchanged and
    ''' returns whatever DataSet the data layer builds, including Nothing if the policy swallows a
    ''' failure.
    ''' </summary>
    Public Shared Function GetStockVariance(ByVal fiscalYear As String, ByVal periodNo As Integer, ByVal entityID As Long) As System.Data.DataSet
      Dim ds As System.Data.DataSet = Nothing
      Try
        ds = Brinofen.MdxData.ReportData.HO_StockVariance(fiscalYear, periodNo, entityID)

      Catch Ex As Exception
        If ExceptionPolicy.HandleException(Ex, "Service Policy") Then
          Throw
        End If
      End Try
      Return ds
    End Function
  End Class


End Namespace
