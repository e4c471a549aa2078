' Provides shared currency operations. Each one calls a single CurrencyData or CurrencyRepository
' routine and adapts its result. Readers become one CurrencyInfo built from the first row. Writes
' return the integer that the data call reports, and the full list comes back as a DataSet. Every
' method except DeleteById routes exceptions through the "Service Policy" handler and rethrows
' only when the policy asks for it; otherwise it returns its starting value, such as Nothing or
' -1.
Imports System.Data.SqlClient
Imports Brinofen.Data
Imports Brinofen.BusinessObjects
Imports MMS.Utilities
Imports Brinofen.Data.Core
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class CurrencyService

    ''' <summary>
    ''' Retrieve the currency rate information for the specified entity.
    ''' </summary>
    ''' <param name="EntityId">The entity to retrieve.</param>
    ''' <returns>A CurrencyInfo object.</returns>
    Public Shared Function GetByEntity(ByVal entityId As Long) As CurrencyInfo

        ' Stays Nothing when the reader has no rows or when the policy swallows an exception, so
        ' callers must check for Nothing.
        Dim currencyInfo As CurrencyInfo = Nothing

        Try
            ' The Using block closes the reader even if building the CurrencyInfo throws. Only the
            ' first row is read, so any further rows for the entity are ignored.
            Using reader As IDataReader = Data.CurrencyData.qryMMSCurrency_ByEntity_Reader(entityId, Nothing)
                If reader.Read Then
                    currencyInfo = New CurrencyInfo(reader, True)
                End If
            End Using
        Catch ex As Exception
            ' HandleException returns True when the policy wants the exception rethrown, and a
            ' bare Throw keeps the original stack trace. When it returns False the error is
            ' swallowed and the method falls through to its Return.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return currencyInfo

    End Function


    Public Shared Function InsertCurrency(ByVal currency As String, _
                                      ByVal title As String, _
                                      ByVal conversionRate As Double, _
                                      ByVal reportingRate As Double, _
                                      ByVal symbol As String) As Integer


        ' Keeps -1 only when the insert threw and the policy swallowed the error; otherwise it
        ' holds whatever qryMMSCurrency_Insert returns.
        Dim affectedRecord As Integer = -1

        Try
            affectedRecord = CurrencyData.qryMMSCurrency_Insert(currency, title, _
                                       conversionRate, reportingRate, symbol, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return affectedRecord

    End Function


    Public Shared Function UpdateCurrency(ByVal currencyID As Long, _
                                     ByVal currency As String, _
                                     ByVal title As String, _
                                     ByVal conversionRate As Double, _
                                     ByVal reportingRate As Double, _
                                     ByVal symbol As String) As Integer

        ' Same -1 sentinel as InsertCurrency; currencyID selects the row that receives the other
        ' five values.
        Dim affectedRecord As Integer = -1

        Try
            affectedRecord = CurrencyData.qryMMSCurrency_UpdateAll(currencyID, currency, title, _
                                       conversionRate, reportingRate, symbol, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return affectedRecord

    End Function

    Public Shared Function ListAll() As DataSet

        Dim ds As DataSet = Nothing

        Try
            ds = CurrencyData.qryMMSCurrency_SelectAll("table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' The DataSet reaches callers only when ServicesUtility.DataSetValid accepts it; any other
        ' result becomes Nothing.
        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function

    Public Shared Function GetCurrencyId(ByVal currencyCode As String) As Long

        ' -1 comes back when the lookup threw and the policy swallowed it; otherwise the scalar
        ' query's result is returned as is.
        Dim currencyId As Long = -1

        Try
            currencyId = CurrencyData.qryMMSCurrency_FindItemAny_Scalar(currencyCode, Nothing)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return currencyId

    End Function


    ''' <summary>
    ''' Retrieve the info for a given currency code.
    ''' </summary>
    ''' <param name="currencyCode">The three char code for the currency, such as "USD" or "SEK".</param>
    ''' <returns>A CurrencyInfo business object.</returns>
    Public Shared Function GetByCurrencyCode(ByVal currencyCode As String) As CurrencyInfo

        Dim currencyInfo As CurrencyInfo = Nothing

        Try
            ' Same first-row pattern as GetByEntity, so a code that matches no row yields Nothing.
            Using reader As IDataReader = CurrencyData.qryMMSCurrency_GetByCurrencyCode_Reader(currencyCode, Nothing)
                If reader.Read Then
                    currencyInfo = New CurrencyInfo(reader, True)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return currencyInfo

    End Function

    ''' <summary>
    ''' Retrieve the info for a given currency ID.
    ''' </summary>
    ''' <param name="currencyID">The currency ID.</param>
    ''' <returns>A CurrencyInfo business object.</returns>
    Public Shared Function GetByID(ByVal currencyID As Long) As CurrencyInfo

        Dim currencyInfo As CurrencyInfo = Nothing

        Try
            Using reader As IDataReader = CurrencyData.qryMMSCurrency_GetByID_Reader(currencyID, Nothing)
                If reader.Read Then
                    currencyInfo = New CurrencyInfo(reader, True)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return currencyInfo

    End Function

    ''' <summary>
    ''' Retrieve the info for a given merchant currency code.
    ''' </summary>
    ''' <param name="merchantCurrencyCode">The merchant code for the currency.</param>
    ''' <returns>A CurrencyInfo business object.</returns>
    Public Shared Function GetByMerchantCurrencyCode(ByVal merchantCurrencyCode As String) As CurrencyInfo

        Dim currencyInfo As CurrencyInfo = Nothing

        Try
            ' Reads through CurrencyRepository instead of CurrencyData but builds the CurrencyInfo
            ' the same way, from the first row only.
            Using reader As IDataReader = Brinofen.Data.Core.Core.SystemSetup.CurrencyRepository.GetByMerchantCurrencyCode_Reader(merchantCurrencyCode)
                If reader.Read Then
                    currencyInfo = New CurrencyInfo(reader, True)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return currencyInfo

    End Function

    ''' <summary>
    ''' There is no Try block here, so repository exceptions reach the caller directly and skip the
    ''' "Service Policy" handler.
    ''' </summary>
    Public Shared Function DeleteById(ByVal currencyID As Long) As Integer
        Return Brinofen.Data.Core.Core.SystemSetup.CurrencyRepository.qryMMSCurrency_DeleteItem(currencyID)
    End Function


End Class
