' Reads sales summaries for an entity over a date range, either as a SalesSummaryList built from a
' data reader or as a raw DataSet. It also checks for adjustment log entries, loads weekly return
' hyperlinks into a dictionary and saves non-polled sales totals. All methods are Shared and keep
' no state. Each data call goes through the "Service Policy", so a swallowed error yields Nothing,
' 0 or a partly filled result instead of an exception.
Imports Brinofen.Data
Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling


''' <summary>
''' Represents a service for managing sales summary
''' </summary>
Public Class SalesSummaryService

    ''' <summary>
    ''' Lists the sales summaries of an entity for a date range
    ''' </summary>
    ''' <param name="entityId">chosen entityId model units</param>
    ''' <param name="dateRange">choosen month and year </param>
    ''' <returns> a sales summary view object</returns>
    Public Shared Function List(ByVal entityId As Integer, ByVal dateRange As Brinofen.BusinessObjects.DateRangeInfo) As SalesSummaryList
        ' Unpacks the range and delegates to the date overload, so dateRange must not be Nothing.
        Return List(entityId, dateRange.StartDate, dateRange.EndDate)
    End Function

    Public Shared Function List(ByVal entityId As Integer, ByVal startDate As Date, ByVal endDate As Date) As SalesSummaryList

        Dim salessummaryList As SalesSummaryList = Nothing

        Try
            ' The Using block disposes the reader as soon as the SalesSummaryList constructor
            ' returns, so the list has to read every row it needs inside that constructor.
            Using reader As IDataReader = qryMMSSalesSummary_ListByDateRange_Reader(entityId, startDate, endDate, Nothing)
                salessummaryList = New SalesSummaryList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return salessummaryList
    End Function

    Public Shared Function ListByEntityDateRange(ByVal entityId As Integer, ByVal startDate As Date, ByVal endDate As Date) As SalesSummaryList

        Dim salessummaryList As SalesSummaryList = Nothing

        Try
            ' Same reader pattern as List but with the entity date range query; the two methods
            ' differ only in the query called.
            Using reader As IDataReader = qryMMSSalesSummary_ListByEntityDateRange_Reader(entityId, startDate, endDate, Nothing)
                salessummaryList = New SalesSummaryList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return salessummaryList
    End Function

    ''' <summary>
    ''' Takes entityId as a String, unlike the other methods, and hands it to the query as is.
    ''' </summary>
    Public Shared Function CheckAdjustmentLogExists(ByVal entityId As String, ByVal startDate As Date,
                                                    ByVal endDate As Date) As AdjustLogCheckList
        Dim AdjustLogCheckList As AdjustLogCheckList = Nothing

        Try
            ' The reader is disposed right after AdjustLogCheckList is built, so the constructor
            ' must consume it fully.
            Using reader As IDataReader = qryMMSSalesSummary_CheckLogExists_Reader(entityId, startDate, endDate, Nothing)
                AdjustLogCheckList = New AdjustLogCheckList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return AdjustLogCheckList
    End Function

    Public Shared Function GetWeeklyReturnHyperLinks() As Dictionary(Of String, String)

        Dim ds As DataSet = Nothing
        Dim dic As New Dictionary(Of String, String)

        Try
            ds = qryMMSWeeklyReturn_ListHyperLinks("table0", Nothing, Nothing, 0, False)

            If DataSetValid(ds) Then
                For Each dr As DataRow In ds.Tables(0).Rows
                    ' Column 0 becomes the key and column 1 the value. A repeated key makes
                    ' Dictionary.Add throw and a DBNull cell makes CStr throw, and both land in
                    ' the catch. If that error is swallowed, the dictionary holding the rows added
                    ' so far is returned.
                    dic.Add(CStr(dr(0)), CStr(dr(1)))
                Next
            Else
                ' Returns Nothing rather than an empty dictionary when the data set is not valid.
                Return Nothing
            End If
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return dic

    End Function


    Public Shared Function ListByEntityDateRangeAsDataSet(ByVal entityID As Int64,
                       ByVal startDate As Date, ByVal endDate As Date) As DataSet

        Dim salesSummaryData As DataSet = Nothing

        Try
            salesSummaryData = qryMMSSalesSummary_ListByEntityDateRange(entityID, startDate, endDate, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' Returns Nothing whenever DataSetValid reports false, including for a query that yielded
        ' no usable data.
        If DataSetValid(salesSummaryData) Then
            Return salesSummaryData
        Else
            Return Nothing
        End If

    End Function

   ''' <summary>
   ''' Saves the gross sales, tax, discounts and customer count of nonPolledSales for one entity and
   ''' period, along with user.FullName. The returned id is transactionSummaryID, which the query
   ''' must set by reference; it stays 0 if it is not set or an exception is swallowed.
   ''' </summary>
   Public Shared Function SaveNonPolled(ByVal nonPolledSales As SalesSummary, ByVal entityID As Long, ByVal transactionDate As DateTime,
                                        ByVal startDate As DateTime, ByVal endDate As DateTime, _
                                        ByVal periodNo As Integer, ByVal fiscalYear As String, _
                        ByVal user As BusinessUser) As Long

      Dim transactionSummaryID As Long = 0

      Try
               With nonPolledSales
            ' nonPolledSales and user are dereferenced here, so Nothing for either raises
            ' NullReferenceException into the catch. Int32.MinValue is sent as a fixed value
            ' between the user name and the start date.
            qryMMSTransactionSummary_SaveNonPolled(entityID, transactionDate, .GrossSales, .Tax, user.FullName, _
            Int32.MinValue, startDate, endDate, periodNo, fiscalYear, .Discounts, .CustomerCount, transactionSummaryID)
                End With

      Catch ex As Exception
         If ExceptionPolicy.HandleException(ex, "Service Policy") Then
            Throw
         End If
      End Try

      Return transactionSummaryID

   End Function

End Class
