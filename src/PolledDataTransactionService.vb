' Writes polled point-of-sale data and polling logs to the database, and checks transaction
' headers and message ids for uniqueness, with each public method wrapping one data-layer call.
' The product, financial, service, item and other Insert methods first read
' Configuration.MxAppSettings.PolledDataTransactionLogEnabled and skip the write when it is off.
' The log, header, uniqueness and message methods do not check that setting. Most methods accept a
' SqlTransaction so the write can join the caller's unit of work, but InsertLog and
' InsertPolledLog always pass Nothing. Each data call routes exceptions through the "Service
' Policy" exception policy. When the policy does not ask for a rethrow, the method carries on and
' returns whatever default its result variable held.
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports MMS.Utilities
Imports Brinofen.Data
Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects

''' <summary>
''' Holds only Shared methods and no fields, so calls need no instance and share no state between
''' them.
''' </summary>
Public Class PolledDataTransactionService

    'Insert products polled data
    Public Shared Function InsertProduct(ByVal pollID As Int64, ByVal pollEntityID As Int64, ByVal entityID As Int64, ByVal entityTypeID As Int64, _
     ByVal ownerEntityID As Int64, ByVal fiscalYear As String, ByVal startDate As Date, ByVal endDate As Date, _
     ByVal periodNo As Int32, ByVal registerNumber As Int32, ByVal polledDate As Date, _
     ByVal reportType As String, ByVal pollCount As Double, ByVal pollAmount As Decimal, ByVal pollItem As String, _
     ByVal pollItemID As Int64, ByVal posTransactionID As Int64, ByVal clerkID As Int64, _
     ByVal clerkName As String, ByVal monthName As String, ByVal salesItemID As Int64, ByVal salesItem As String, _
     ByVal categoryID As Int64, ByVal category As String, ByVal systemTransactionID As Int64, ByVal transferSalesComplete As Int32, ByVal posType As String, _
     ByVal translationComplete As Int32, ByVal transferComplete As Int32, ByVal controlInfoID As Int64, _
     ByVal transferControlInfoComplete As Int32, ByVal pollCount2 As Double, Optional ByVal transaction As SqlTransaction = Nothing) As Boolean

        ' Starts at -1, so an exception the policy swallows leaves a non-positive id and the
        ' method returns False below.
        Dim PolledDataTransactionID As Integer = -1

        Try
            'Check if PolledDataTransactionLogEnabled is false: if yes, then log nothing and exit immediately
            If (Not Configuration.MxAppSettings.PolledDataTransactionLogEnabled) Then
                ' Reports success when logging is switched off, so a caller cannot tell a skipped
                ' write from a stored one.
                Return True
            End If

            ' Fields with no matching parameter are sent as fixed values (Int32.MinValue, 0, "P",
            ' String.Empty, Int64.MinValue). pollCount is a Double narrowed by CInt, which rounds
            ' a half to the nearest even number: 2.5 becomes 2 and 3.5 becomes 4. A value outside
            ' Int32 range raises OverflowException, which lands in the catch below.
            PolledDataTransactionID = PolledDataTransactionData.qryMMSPolledDataTransaction_Insert_Product(pollID, pollEntityID, entityID, entityTypeID, ownerEntityID, fiscalYear, startDate, endDate, periodNo, registerNumber, Int32.MinValue, polledDate, reportType, 0, "P", String.Empty, CInt(pollCount), pollAmount, pollItem, pollItemID, String.Empty, Int64.MinValue, 0, posTransactionID, clerkID, clerkName, 0, monthName, salesItemID, salesItem, categoryID, category, 0, systemTransactionID, transferSalesComplete, posType, translationComplete, transferComplete, controlInfoID, transferControlInfoComplete, pollCount2, transaction, 0, False)

        Catch ex As Exception
            ' HandleException returns True when the policy asks for a rethrow; otherwise the
            ' exception is dropped here and execution continues past the End Try.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' A zero or negative id is reported as failure, whether the data layer returned it or it
        ' was left over from a swallowed exception.
        If PolledDataTransactionID <= 0 Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Writes a polling log row through qryMMSPolledLogTransaction_Insert and returns its id. It
    ''' ignores PolledDataTransactionLogEnabled and passes Nothing as the transaction, so it cannot
    ''' take part in a caller's transaction.
    ''' </summary>
    Public Shared Function InsertLog(ByVal entityID As Int64, ByVal fiscalYear As String, ByVal startDate As Date, ByVal endDate As Date, _
            ByVal periodNo As Int32, ByVal pOSType As String, ByVal pOSID As Int64, ByVal polledFunction As String, _
            ByVal polledFileName As String, ByVal polledFileNo As Int32, ByVal totalPolledFileNo As Int32, ByVal logMessage As String, _
            ByVal moduleName As String, ByVal functionName As String, ByVal pOSTransactionDate As Date) As Integer

        Dim PolledLogTransactionID As Integer = -1

        Try
            PolledLogTransactionID = PolledDataTransactionData.qryMMSPolledLogTransaction_Insert(entityID, fiscalYear, _
                startDate, endDate, periodNo, pOSType, pOSID, _
                polledFunction, polledFileName, polledFileNo, totalPolledFileNo, logMessage, _
                moduleName, functionName, pOSTransactionDate, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' -1 here means an exception was swallowed; any other value is the data layer's result
        ' unchanged.
        Return PolledLogTransactionID

    End Function

    ''' <summary>
    ''' Same arguments and flow as InsertLog, but the row is written through qryMMSPolledLog_Insert
    ''' instead. The caller chooses between the two by the query it needs.
    ''' </summary>
    Public Shared Function InsertPolledLog(ByVal entityID As Int64, ByVal fiscalYear As String, ByVal startDate As Date, ByVal endDate As Date, _
             ByVal periodNo As Int32, ByVal pOSType As String, ByVal pOSID As Int64, ByVal polledFunction As String, _
             ByVal polledFileName As String, ByVal polledFileNo As Int32, ByVal totalPolledFileNo As Int32, ByVal logMessage As String, _
             ByVal moduleName As String, ByVal functionName As String, ByVal pOSTransactionDate As Date) As Integer

        Dim PolledLogTransactionID As Integer = -1

        Try
            PolledLogTransactionID = PolledDataTransactionData.qryMMSPolledLog_Insert(entityID, fiscalYear, _
                startDate, endDate, periodNo, pOSType, pOSID, _
                polledFunction, polledFileName, polledFileNo, totalPolledFileNo, logMessage, _
                moduleName, functionName, pOSTransactionDate, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' -1 means an exception was swallowed.
        Return PolledLogTransactionID

    End Function

    'LID #2652: Insert to MMSPolledDataTransaction: added transferComplete and translationComplete
    'Insert financial polled data
    Public Shared Function InsertFinancial(ByVal pollID As Int64, ByVal pollEntityID As Int64, ByVal entityID As Int64, ByVal entityTypeID As Int64, _
        ByVal ownerEntityID As Int64, ByVal fiscalYear As String, ByVal startDate As Date, ByVal endDate As Date, _
            ByVal periodNo As Int32, ByVal registerNumber As Int32, ByVal registerID As Int32, ByVal polledDate As Date, _
            ByVal reportType As String, ByVal reportTypeID As Int64, ByVal reportItem As String, ByVal pollOperation As String, _
            ByVal pollCount As Int32, ByVal pollAmount As Decimal, ByVal pollItem As String, ByVal pollItemID As Int64, _
            ByVal pollGroup As String, ByVal pollGroupID As Int64, ByVal customerCount As Int64, _
            ByVal pOSTransactionID As Int64, ByVal clerkID As Int64, ByVal clerkName As String, ByVal gSTRate As Double, _
            ByVal monthName As String, ByVal controlInfoID As Int64, ByVal transferControlInfoComplete As Int32, _
            ByVal category As String, ByVal systemTransactionID As Int64, ByVal transferSalesComplete As Int32, ByVal posType As String, _
            ByVal translationComplete As Int32, ByVal transferComplete As Int32, _
            ByVal pollCount2 As Double, Optional ByVal transaction As SqlTransaction = Nothing) As Integer

        ' Holds -1 only for a swallowed exception, because the Exit Function below does not return
        ' this variable.
        Dim PolledDataTransactionID As Integer = -1

        Try
            'Check if PolledDataTransactionLogEnabled is false: if yes, then log nothing and exit immediately
            If (Not Configuration.MxAppSettings.PolledDataTransactionLogEnabled) Then
                ' Exit Function returns the function's implicit result, which is 0 for Integer,
                ' not the -1 above. A caller therefore sees 0 when logging is off and -1 when an
                ' exception was swallowed.
                Exit Function
            End If

            ' Every argument goes straight through; unlike InsertProduct, registerID,
            ' reportTypeID, the group fields and an Int32 pollCount all come from the caller.
            PolledDataTransactionID = PolledDataTransactionData.qryMMSPolledDataTransaction_Insert_Financial(pollID, pollEntityID, entityID, entityTypeID, ownerEntityID, fiscalYear, startDate, endDate, periodNo, registerNumber, registerID, polledDate, reportType, reportTypeID, reportItem, pollOperation, pollCount, pollAmount, pollItem, pollItemID, pollGroup, pollGroupID, customerCount, pOSTransactionID, clerkID, clerkName, gSTRate, monthName, controlInfoID, transferControlInfoComplete, category, systemTransactionID, transferSalesComplete, posType, translationComplete, transferComplete, pollCount2, transaction, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return PolledDataTransactionID

    End Function

    'LID #2652: Insert to MMSPolledDataTransaction: added transferComplete and translationComplete
    'Insert service polled data
    Public Shared Function InsertService(ByVal pollID As Int64, ByVal pollEntityID As Int64, ByVal entityID As Int64, ByVal entityTypeID As Int64,
            ByVal ownerEntityID As Int64, ByVal fiscalYear As String, ByVal startDate As Date, ByVal endDate As Date,
            ByVal periodNo As Int32, ByVal registerNumber As Int32, ByVal registerID As Int32, ByVal polledDate As Date,
            ByVal reportType As String, ByVal reportTypeID As Int64, ByVal reportItem As String, ByVal pollOperation As String,
            ByVal pollCount As Int32, ByVal pollAmount As Decimal, ByVal pollItem As String, ByVal pollItemID As Int64,
            ByVal pollGroup As String, ByVal pollGroupID As Int64, ByVal customerCount As Int64,
            ByVal pOSTransactionID As Int64, ByVal clerkID As Int64, ByVal clerkName As String, ByVal gSTRate As Double,
            ByVal monthName As String, ByVal controlInfoID As Int64, ByVal transferControlInfoComplete As Int32,
            ByVal category As String, ByVal systemTransactionID As Int64, ByVal transferSalesComplete As Int32, ByVal posType As String,
            ByVal translationComplete As Int32, ByVal transferComplete As Int32,
            ByVal pollCount2 As Double, Optional ByVal transaction As SqlTransaction = Nothing) As Integer

        ' As in InsertFinancial, -1 is returned only after a swallowed exception.
        Dim PolledDataTransactionID As Integer = -1

        Try
            'Check if PolledDataTransactionLogEnabled is false: if yes, then log nothing and exit immediately
            If (Not Configuration.MxAppSettings.PolledDataTransactionLogEnabled) Then
                ' Returns 0, not -1, when logging is off.
                Exit Function
            End If

            ' Same argument list as InsertFinancial, sent to the service query instead of the
            ' financial one.
            PolledDataTransactionID = PolledDataTransactionData.qryMMSPolledDataTransaction_Insert_Service(pollID, pollEntityID, entityID, entityTypeID, ownerEntityID, fiscalYear, startDate, endDate, periodNo, registerNumber, registerID, polledDate, reportType, reportTypeID, reportItem, pollOperation, pollCount, pollAmount, pollItem, pollItemID, pollGroup, pollGroupID, customerCount, pOSTransactionID, clerkID, clerkName, gSTRate, monthName, controlInfoID, transferControlInfoComplete, category, systemTransactionID, transferSalesComplete, posType, translationComplete, transferComplete, pollCount2, transaction, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return PolledDataTransactionID

    End Function

    'Insert TRANSACTION HEADER into MMSPolledDataTransactionHeader
    Public Shared Function InsertTransactionHeader(ByVal entityID As Int64, ByVal pOSTransactionID As Int64, ByVal registerNumber As Int64, ByVal polledDate As Date, ByVal versionNo As Int64, _
                                                    Optional ByVal transaction As SqlTransaction = Nothing) As Long

        ' A Long starts at 0, which is what the caller receives if the insert throws and the
        ' policy swallows the error.
        Dim HeaderID As Long

        Try

            'Insert TRANSACTION HEADER into MMSPolledDataTransactionHeader
            HeaderID = qryMMSPolledDataTransactionHeader_Insert_Scalar(entityID, pOSTransactionID, registerNumber, polledDate, versionNo, transaction)


        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return HeaderID

    End Function

    'LID #2652: Insert to MMSPolledDataTransaction: added transferComplete and translationComplete
    Public Shared Function InsertItem(ByVal pollID As Int64?, ByVal pollEntityID As Int64?, ByVal entityID As Int64?, ByVal entityTypeID As Int64?, _
        ByVal ownerEntityID As Int64?, ByVal fiscalYear As String, ByVal startDate As Date?, ByVal endDate As Date?, _
        ByVal periodNo As Int32?, ByVal registerNumber As Int32?, ByVal registerID As Int32?, ByVal polledDate As Date?, ByVal reportType As String, _
        ByVal reportTypeID As Int64?, ByVal reportItem As String, ByVal pollOperation As String, ByVal pollCount As Int32?, _
        ByVal pollAmount As Decimal?, ByVal pollItem As String, ByVal pollItemID As Int64?, ByVal pollGroup As String, _
        ByVal pollGroupID As Int64?, ByVal customerCount As Int64?, ByVal pOSTransactionID As Int64?, ByVal clerkID As Int64?, ByVal clerkName As String, _
        ByVal gSTRate As Double?, ByVal monthName As String, ByVal salesItemID As Int64?, ByVal salesItem As String, ByVal categoryID As Int64?, ByVal category As String, _
        ByVal applyTax As Int32?, ByVal systemTransactionID As Int64?, ByVal transferSalesComplete As Int32?, ByVal pOSType As String, _
        ByVal translationComplete As Int32?, ByVal transferComplete As Int32?, ByVal controlInfoID As Int64?, ByVal transferControlInfoComplete As Int32?, _
        ByVal pollCount2 As Double?, Optional ByVal transaction As SqlTransaction = Nothing) As Integer

        ' All parameters are Nullable here, so any field can be left as Nothing; the values reach
        ' qryMMSPolledDataTransaction_Insert_Item unchanged, together with sales item, category,
        ' applyTax and transfer flags.
        Dim PolledDataTransactionID As Integer = -1

        Try
            'Check if PolledDataTransactionLogEnabled is false: if yes, then log nothing and exit immediately
            If (Not Configuration.MxAppSettings.PolledDataTransactionLogEnabled) Then
                ' Returns 0, not -1, when logging is off.
                Exit Function
            End If

            PolledDataTransactionID = PolledDataTransactionData.qryMMSPolledDataTransaction_Insert_Item(pollID, pollEntityID, entityID, entityTypeID, ownerEntityID, fiscalYear, startDate, endDate, periodNo, registerNumber, registerID, polledDate, reportType, reportTypeID, reportItem, pollOperation, pollCount, pollAmount, pollItem, pollItemID, pollGroup, pollGroupID, customerCount, pOSTransactionID, clerkID, clerkName, gSTRate, monthName, salesItemID, salesItem, categoryID, category, applyTax, systemTransactionID, transferSalesComplete, pOSType, translationComplete, transferComplete, controlInfoID, transferControlInfoComplete, pollCount2, transaction, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return PolledDataTransactionID

    End Function

    ''' <summary>
    ''' Nullable variant without sales item, category, tax or transfer-flag fields. pOSType comes
    ''' after pollCount2 here and in the data call, unlike in the other Insert methods.
    ''' </summary>
    Public Shared Function InsertOther(ByVal pollID As Int64?, ByVal pollEntityID As Int64?, ByVal entityID As Int64?, ByVal entityTypeID As Int64?, _
            ByVal ownerEntityID As Int64?, ByVal fiscalYear As String, ByVal startDate As Date?, ByVal endDate As Date?, _
            ByVal periodNo As Int32?, ByVal registerNumber As Int32?, ByVal registerID As Int32?, ByVal polledDate As Date?, ByVal reportType As String, _
            ByVal reportTypeID As Int64?, ByVal reportItem As String, ByVal pollOperation As String, ByVal pollCount As Int32?, _
            ByVal pollAmount As Decimal?, ByVal pollItem As String, ByVal pollItemID As Int64?, ByVal pollGroup As String, _
            ByVal pollGroupID As Int64?, ByVal customerCount As Int64?, ByVal pOSTransactionID As Int64?, ByVal clerkID As Int64?, ByVal clerkName As String, _
            ByVal gSTRate As Double?, ByVal monthName As String, ByVal controlInfoID As Int64?, ByVal systemTransactionID As Int64?, _
            ByVal pollCount2 As Double?, ByVal pOSType As String, Optional ByVal transaction As SqlTransaction = Nothing) As Integer

        Dim PolledDataTransactionID As Integer = -1

        Try
            'Check if PolledDataTransactionLogEnabled is false: if yes, then log nothing and exit immediately
            If (Not Configuration.MxAppSettings.PolledDataTransactionLogEnabled) Then
                ' Returns 0, not -1, when logging is off.
                Exit Function
            End If

            PolledDataTransactionID = PolledDataTransactionData.qryMMSPolledDataTransaction_Insert_Other(pollID, pollEntityID, entityID, entityTypeID, ownerEntityID, fiscalYear, startDate, endDate, periodNo, registerNumber, registerID, polledDate, reportType, reportTypeID, reportItem, pollOperation, pollCount, pollAmount, pollItem, pollItemID, pollGroup, pollGroupID, customerCount, pOSTransactionID, clerkID, clerkName, gSTRate, monthName, controlInfoID, systemTransactionID, pollCount2, pOSType, transaction, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return PolledDataTransactionID

    End Function

    ''' <summary>
    ''' The header query reports through ValueExists whether a header with these keys is already
    ''' present, and it receives doInsert unchanged. The method returns True when no existing header
    ''' was reported.
    ''' </summary>
    Public Shared Function CheckUniqueAndInsert(ByVal entityID As Int64, ByVal posTransactionID As Int64, ByVal registerNumber As Int64, _
            ByVal polledDate As Date, ByVal businessDay As Date, ByVal versionNo As Integer, ByVal doInsert As Boolean, _
            ByVal transaction As SqlTransaction) As Boolean

        ' Starts False, so if the query throws and the policy swallows the error, the method
        ' returns True, the same answer as for a new header.
        Dim ValueExists As Boolean = False

        Try

            ' ValueExists is read after this call, so the query must set it by reference for the
            ' result to reflect the database.
            qryMMSPolledDataTransactionHeader_CheckUniqueAndInsert(entityID, posTransactionID, registerNumber, polledDate, businessDay, versionNo, doInsert, ValueExists, transaction, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return (Not ValueExists)

    End Function

    ''' <summary>
    ''' Same flow as CheckUniqueAndInsert without a business day, using the Insert3 query.
    ''' </summary>
    Public Shared Function CheckUniqueAndInsert3(ByVal entityID As Int64, ByVal posTransactionID As Int64, ByVal registerNumber As Int64, _
            ByVal polledDate As Date, ByVal versionNo As Integer, ByVal doInsert As Boolean, _
            ByVal transaction As SqlTransaction) As Boolean

        Dim ValueExists As Boolean = False

        Try

            qryMMSPolledDataTransactionHeader_CheckUniqueAndInsert3(entityID, posTransactionID, registerNumber, polledDate, versionNo, doInsert, ValueExists, transaction, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return (Not ValueExists)

    End Function

    ''' <summary>
    ''' Same parameters as CheckUniqueAndInsert but calls the Insert4 query; any difference in
    ''' behaviour lies in that query.
    ''' </summary>
    Public Shared Function CheckUniqueAndInsert4(ByVal entityID As Int64, ByVal posTransactionID As Int64, ByVal registerNumber As Int64, _
            ByVal polledDate As Date, ByVal businessDay As Date, ByVal versionNo As Integer, ByVal doInsert As Boolean, _
            ByVal transaction As SqlTransaction) As Boolean

        Dim ValueExists As Boolean = False

        Try

            qryMMSPolledDataTransactionHeader_CheckUniqueAndInsert4(entityID, posTransactionID, registerNumber, polledDate, businessDay, versionNo, doInsert, ValueExists, transaction, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return (Not ValueExists)
    End Function


    ''' <summary>
    ''' Read-only check: returns True when the query yields no rows for these keys and version, and
    ''' False when any row comes back. The transaction is optional here, unlike in the
    ''' CheckUniqueAndInsert methods.
    ''' </summary>
    Public Shared Function CheckUniqueWithVersion(ByVal entityID As Int64, ByVal posTransactionID As Int64, ByVal registerNumber As Int64, _
            ByVal polledDate As Date, ByVal versionNo As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As Boolean

        Dim ds As DataSet = Nothing

        Try
            ds = qryMMSPolledDataTransactionHeader_CheckUnique2(entityID, posTransactionID, registerNumber, polledDate, versionNo, "table0", Nothing, transaction, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' After a swallowed exception, ds is still Nothing when it reaches DataSetHasRows.
        If DataSetHasRows(ds) Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Inserts a row keyed by uniqueMessageId when starting is True and deletes it when False,
    ''' always inside the given transaction.
    ''' </summary>
    Private Shared Sub EnsureUniqueMessageProcessing(ByVal uniqueMessageId As String, ByVal starting As Boolean, _
            ByVal transaction As SqlTransaction)
        Try
            ' This throw sits inside the Try, so it also passes through the Service Policy; a
            ' missing transaction reaches the caller only if the policy rethrows.
            If transaction Is Nothing Then Throw New MxException("EnsureUniqueMessageProcessing must be part of a Sql transaction")
            If starting Then
                qryMMSPolledDataTransactionMessageProcessing_Insert(uniqueMessageId, transaction, 0, False)
            Else
                qryMMSPolledDataTransactionMessageProcessing_Delete(uniqueMessageId, transaction, 0, False)
            End If
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Adds the message id's row; EndUniqueMessageProcessing with the same id removes it.
    ''' </summary>
    Public Shared Sub BeginUniqueMessageProcessing(ByVal uniqueMessageId As String, ByVal transaction As SqlTransaction)
        EnsureUniqueMessageProcessing(uniqueMessageId, True, transaction)
    End Sub

    ''' <summary>
    ''' Removes the row added by BeginUniqueMessageProcessing for this id.
    ''' </summary>
    Public Shared Sub EndUniqueMessageProcessing(ByVal uniqueMessageId As String, ByVal transaction As SqlTransaction)
        EnsureUniqueMessageProcessing(uniqueMessageId, False, transaction)
    End Sub
End Class
