Imports System.IO
Imports System.Text

Imports Brinofen.BusinessObjects
Imports Brinofen.Configuration
Imports MMS.Utilities
Imports System.Xml.Linq
Imports System.Threading

Namespace Sales
Public Class TransactionTLDService

    Private Const AllTransactionsRoot As String = "AllTransactions"
    Private Const ServiceTimeFormat As String = "HH:mm:ss.fff"

    ''' <summary>
    ''' These counters only feed ShowProgress. The single-store overloads pass a fresh instance with
    ''' MaxStores 1.
    ''' </summary>
    Private Class TLDStatistics
        Public FileCounter As Integer = 0
        Public StoreCounter As Integer = 0
        Public ErrorCount As Integer = 0
        Public MaxStores As Integer = 0
        Public Sub New(ByVal storeCount As Integer)
            MaxStores = storeCount
        End Sub
    End Class

    ''' <summary>
    ''' Member names are used verbatim as file extensions through ToString, so renaming a member
    ''' changes which files on disk are found.
    ''' </summary>
    Public Enum FileExtensions
        tldin
        done
        err
        tldout
    End Enum

    ''' <summary>
    ''' The values are powers of two so that one status can hold several flags.
    ''' </summary>
    <Flags()>
    Private Enum TransactionStatus As Short
        NotInitialised = 1
        InProgress = 2
        Finalised = 4
        Cancelled = 8
        Stored = 16
        Recalled = 32
        Refunded = 64
        ReceiptPrinted = 128
    End Enum

#Region " Status Management Functionality "

    Private Shared Function ListDaysToProcess(ByVal entityId As Integer) As List(Of DateTime)
        Dim days As New List(Of DateTime)
        Try
            Using reader = Brinofen.Data.Sales.TransactionTLDData.qryMMSTransactionTLDStatus_ListDaysToProcess_Reader(entityId, Nothing)
                While reader.Read()
                    ' DirectCast needs the column to hold a DateTime; anything else throws
                    ' InvalidCastException into the policy below.
                    days.Add(DirectCast(reader(0), DateTime))
                End While
                If Not reader.IsClosed Then
                    reader.Close()
                End If
            End Using
        Catch ex As Exception
            days = New List(Of DateTime)
            ' When HandleException returns True, the policy asks for a rethrow. Otherwise the
            ' caller gets an empty list and the store is skipped for this run.
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return days
    End Function

    ''' <summary>
    ''' This is called once Processing.lck is held and before any file is converted. The
    ''' cancellation paths later call FlagNewTransactions for the same day.
    ''' </summary>
    Private Shared Sub MarkDayAsProcessed(ByVal entityId As Integer, ByVal businessDay As DateTime, ByVal transaction As SqlClient.SqlTransaction)
        Try
            Brinofen.Data.Sales.TransactionTLDData.qryMMSTransactionTLDStatus_ClearFlag(entityId, businessDay, transaction, 0, False)
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Sub

    Public Shared Sub FlagNewTransactions(ByVal entityId As Integer, ByVal businessDay As DateTime, ByVal transaction As SqlClient.SqlTransaction)
        Try
            Brinofen.Data.Sales.TransactionTLDData.qryMMSTransactionTLDStatus_FlagNewTransactions(entityId, businessDay, transaction, 0, False)
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Sub

#End Region

#Region " FileProccessing functions "

    Public Shared Function FilePath(ByVal entityId As Long, ByVal businessDay As Date, ByVal posTransactionId As Long?, ByVal extension As FileExtensions) As String
        Const DirStructureFormat As String = "{0}\{1}\{2:yyyy\\MM\\dd}\{3}"
        ' Every extension except tldout, including done and err, resolves under TLDin, so renamed
        ' files stay beside the .tldin files they came from.
        Dim pathType As String = If(extension = FileExtensions.tldout, "TLDout", "TLDin")
        Dim tldPath = MxAppSettings.CompressedTLDDropLocation
        ' Example: transaction 1237 lands in subdirectory "7\", which spreads a day's files over
        ' at most ten one-character directories. That is why callers list subdirectories with the
        ' pattern "?". With no transaction id, the path ends at the day directory.
        Return Path.Combine(tldPath, String.Format(DirStructureFormat, pathType, entityId, businessDay, If(Not posTransactionId.HasValue, String.Empty, String.Format("{0}\", posTransactionId.Value Mod 10))).Replace("\"c, Path.DirectorySeparatorChar))
    End Function

    ''' <summary>
    ''' Example: entity 42, transaction 1237 and tldout give "42_1237.tldout".
    ''' </summary>
    Public Shared Function FileName(ByVal entityId As Integer, ByVal posTransactionID As Long, ByVal extension As FileExtensions) As String
        Const FileNameFormat As String = "{0}_{1}.{2}"
        Dim name = String.Format(FileNameFormat, entityId, posTransactionID, extension)
        Return name
    End Function

    Public Shared Function FullFileName(ByVal entityId As Integer, ByVal businessDay As Date, ByVal posTransactionID As Long, ByVal extension As FileExtensions) As String
        Return Path.Combine(FilePath(entityId, businessDay, posTransactionID, extension), FileName(entityId, posTransactionID, extension))
    End Function

#End Region

#Region " ConvertServicePointFiles "

    Public Shared Sub ConvertServicePointFilesMultiStore(ByVal taskInstanceNumber As Byte, ByVal maxTaskInstances As Byte, ByVal taskController As ITaskController)
        Dim stores = ListEntitiesToProcess(taskInstanceNumber, maxTaskInstances)
        Dim statistics As New TLDStatistics(stores.Count)

        For Each entityId In stores
            statistics.StoreCounter += 1
            ConvertServicePointFiles(CInt(entityId), statistics, taskController)
            ' Cancellation is checked here only after a store finishes. The inner loops check
            ' after each file.
            If taskController IsNot Nothing AndAlso taskController.IsCancelled Then
                'If the task has been cancelled, then don't process the next store
                Exit For
            End If
        Next
    End Sub

    Private Shared Sub ConvertServicePointFiles(ByVal entityId As Integer, ByVal statistics As TLDStatistics, ByVal taskController As ITaskController)
        Dim daysToProcess = ListDaysToProcess(entityId)

        For Each businessDay In daysToProcess
            ConvertServicePointFiles(entityId, businessDay, statistics, taskController)
        Next

    End Sub

    Public Shared Sub ConvertServicePointFiles(ByVal entityId As Integer, Optional ByVal taskController As ITaskController = Nothing)
        ConvertServicePointFiles(entityId, New TLDStatistics(1), taskController)
    End Sub

    Public Shared Sub ConvertServicePointFiles(ByVal entityId As Integer, ByVal businessDay As DateTime, Optional ByVal taskController As ITaskController = Nothing)
        ConvertServicePointFiles(entityId, businessDay, New TLDStatistics(1), taskController)
    End Sub

    Private Shared Sub ConvertServicePointFiles(ByVal entityId As Integer, ByVal businessDay As DateTime, ByVal statistics As TLDStatistics, ByVal taskController As ITaskController)
        Dim tldInDir As String = FilePath(entityId, businessDay, Nothing, FileExtensions.tldin)
        If Not Directory.Exists(tldInDir) Then
            'Do nothing if there is no raw in directory (this can happen if no tld files have been generated yet)
            Exit Sub
        End If
        Dim tldInLockFile = Path.Combine(tldInDir, "Processing.lck")
        Dim fileInfo As New FileInfo(tldInLockFile)

        'Setup a retry for multi-instance problems.
        Dim numTries As Integer = 0
        Const maxTries As Integer = 5
        Try
            ' Because the increment comes first, this allows six attempts. After the sixth
            ' IOException numTries is 6 and the sub exits without a message. Any IOException
            ' inside the Using, not only a held lock, restarts the whole day.
            While numTries <= maxTries
                Try
                    ' FileShare.None makes a second opener of Processing.lck fail with
                    ' IOException, which the catch below turns into a wait and a retry.
                    numTries += 1

                    'Make sure that this process only once proceeds.
                    'If two BuildTLDs are pointed at the same host/port this can happen.
                    Using lockStream = fileInfo.Open(FileMode.OpenOrCreate, FileAccess.Write, FileShare.None)

                        'Take note that we have started to process this context
                        MarkDayAsProcessed(entityId, businessDay, Nothing)

                        'If there is no drop directory then exit this sub
                        If Not Directory.Exists(tldInDir) Then Exit Sub

                        'Convert any .tldin files left in the sub directories
                        Dim tldOutSrcSubDirs As String() = Directory.GetDirectories(tldInDir, "?", SearchOption.TopDirectoryOnly)
                        For Each subDir In tldOutSrcSubDirs
                            ' The pattern matches only this store's .tldin files; .done and .err
                            ' files in the same subdirectory are left alone.
                            Dim oldFiles As String() = Directory.GetFiles(subDir, String.Format("{0}_*.{1}", entityId, FileExtensions.tldin))
                            For Each file In oldFiles
                                statistics.FileCounter += 1
                                ShowProgress(Path.GetFileName(file), entityId, businessDay, statistics, taskController)
                                ConvertServicePointFile(file, entityId, businessDay, statistics)
                                ' Check for cancellation after each file is processed.  This is the largest
                                ' time-consuming process
                                If taskController IsNot Nothing AndAlso taskController.IsCancelled() Then
                                    'If the task has been cancelled, then stop processing by flagging all transactions
                                    '   as new; this will cause it to be reprocessed next time
                                    FlagNewTransactions(entityId, businessDay, Nothing)
                                    ' Leaving here skips both combine steps. Files already renamed
                                    ' .done stay in their subdirectories for the next run.
                                    Exit Sub
                                End If
                            Next
                        Next

                        'Consolidate all the .done files
                        CompressAndCombineAllTLDFiles(tldInDir, tldOutSrcSubDirs, entityId, businessDay, FileExtensions.done, taskController)

                        'Consolidate all the .tldout files
                        Dim tldOutDir As String = FilePath(entityId, businessDay, Nothing, FileExtensions.tldout)
                        If Directory.Exists(tldOutDir) Then
                            Dim tldOutSubDirs As String() = Directory.GetDirectories(tldOutDir, "?", SearchOption.TopDirectoryOnly)
                            CompressAndCombineAllTLDFiles(tldOutDir, tldOutSubDirs, entityId, businessDay, FileExtensions.tldout, taskController)
                        End If

                    End Using

                    Exit While
                Catch ioEx As IOException
                    If numTries > maxTries Then
                        Exit Sub
                    End If
                    Thread.Sleep(500)
                End Try
            End While
        Finally
            Try
                ' The delete fails while another instance still holds the lock open. The empty
                ' Catch swallows that, so the other instance's lock survives.
                File.Delete(tldInLockFile)
            Catch
            End Try
        End Try
    End Sub

    Private Shared Sub ConvertServicePointFile(ByVal tldInFile As String, ByVal entityId As Integer, ByVal businessDay As Date, ByVal statistics As TLDStatistics)
        ' This is declared outside the Try so the catch can name the .err file. If parsing fails
        ' before transeq is read, the file keeps its own name and only its extension becomes .err.
        Dim posTransactionId As Long
        Dim posTransactionIdParsed As Boolean = False
        Try
            'Read the file creation date
            Dim fileCreationDate = File.GetCreationTimeUtc(tldInFile)

            'Read the file
            Dim xmlFileContent = XElement.Parse(FileUtilities.ReadAllText(tldInFile, 3, 500))

            Dim transactionId = Long.Parse(xmlFileContent.Attribute("id").Value)
            posTransactionId = Long.Parse(xmlFileContent.Attribute("transeq").Value)
            posTransactionIdParsed = True
            Dim version = Integer.Parse(xmlFileContent.Attribute("ver").Value)

            ' Single requires exactly one data element; none or several throws and the file goes
            ' to .err.
            Dim xmlData = XElement.Parse(mod_MMS_Compression.DecompressBase64String(xmlFileContent.Elements("data").Single().Value))
            Dim xmlItems = xmlFileContent.Elements("items").Elements("i")
            Dim xmlResult = ConvertServicePoint_Version1(entityId, xmlData, transactionId, xmlItems)

            Dim outputDirectory As String = FilePath(entityId, businessDay, posTransactionId, FileExtensions.tldout)
            'Figure out the full file name to be generated
            Dim tldFileName As String = Path.Combine(outputDirectory, FileName(entityId, posTransactionId, FileExtensions.tldout))

            'Write out the file
            Directory.CreateDirectory(outputDirectory)
            'Compress onto a FILE.tldout file
            Dim xmlCompressed = mod_MMS_Compression.CompressStringToBase64(xmlResult.ToString)
            FileUtilities.WriteAllText(tldFileName, xmlCompressed, 3, 500)

            Dim newCreationDate = File.GetCreationTimeUtc(tldInFile)
            ' A changed creation time means the file was rewritten during conversion. It then
            ' keeps its .tldin extension and is converted again next run, overwriting this
            ' .tldout.
            If newCreationDate = fileCreationDate Then
                RenameFile(tldInFile, entityId, businessDay, posTransactionId, FileExtensions.done)
            End If

        Catch ex As Exception
            ' The rename to .err takes the file out of the "{entity}_*.tldin" search, so it is not
            ' retried.
            statistics.ErrorCount += 1
            'Throw away all the failed transactions so that they won't prevent the "no-latency" transactions in the same BusinessDay
            '  from exporting.
            If posTransactionIdParsed Then
                RenameFile(tldInFile, entityId, businessDay, posTransactionId, FileExtensions.err)
            Else
                RenameFile(tldInFile, FileExtensions.err)
            End If
            MxLogger.LogError(MxLogger.LogCategory.MMS_Service, MxLogger.EventId.TLDConversion, 1, "Error converting Service Point TLD file", Nothing, "File: [{0}]. Exception: {1}", tldInFile, ex)
        End Try
    End Sub

    Private Shared Sub RenameFile(ByVal sourceFile As String, ByVal entityId As Integer, ByVal businessDay As DateTime, ByVal posTransactionID As Long, ByVal extension As FileExtensions)
        Try
            Dim targetPath = FullFileName(entityId, businessDay, posTransactionID, extension)
            ' Deleting first lets a reconverted transaction replace an earlier .done or .err. A
            ' failed move is only logged, so the source keeps its extension and is picked up again
            ' next run.
            If File.Exists(targetPath) Then
                File.Delete(targetPath)
            End If
            File.Move(sourceFile, targetPath)
        Catch ex As Exception
            MxLogger.LogWarning(MxLogger.LogCategory.MMS_Service, MxLogger.EventId.TLDConversion, 1, "Error renaming Service Point TLD file", Nothing, "File: [{0}]. Exception: {1}", sourceFile, ex)
        End Try
    End Sub

    Private Shared Sub RenameFile(ByVal sourceFile As String, ByVal extension As FileExtensions)
        Try
            Dim directoryPath As String = Path.GetDirectoryName(sourceFile)
            ' This keeps the directory and base name and swaps the extension, so "42_1237.done"
            ' becomes "42_1237.err".
            Dim targetPath As String = Path.Combine(directoryPath, Path.GetFileNameWithoutExtension(sourceFile)) & "." & extension.ToString()
            If File.Exists(targetPath) Then
                File.Delete(targetPath)
            End If
            File.Move(sourceFile, targetPath)
        Catch ex As Exception
            MxLogger.LogWarning(MxLogger.LogCategory.MMS_Service, MxLogger.EventId.TLDConversion, 1, "Error renaming Service Point file", Nothing, "File: [{0}]. Exception: {1}", sourceFile, ex)
        End Try
    End Sub

    Private Shared Function ConvertServicePoint_Version1(ByVal entityId As Integer, ByVal transaction As XElement, ByVal transactionSummaryId As Long, ByVal transactionSalesItemNodes As IEnumerable(Of XElement)) As XElement
        ' for each sales item in the transaction
        For Each transactionSalesItemNode As XElement In transactionSalesItemNodes

            ' Update the DetailExport node details for this item
            Dim sequenceNumber = transactionSalesItemNode.Attribute("seq").Value

            'Seperate the date into their sales item.
            Dim salesItemId As Long = Long.Parse(transactionSalesItemNode.Value)
            Dim salesItemPollingInfo = SalesItemService.GetPollingInfo(salesItemId, Nothing)

            ' If there is no polling info record for the item ( don't pass deactivated sales items anymore)
            ' Then skip this item
            If salesItemPollingInfo Is Nothing Then
                ' An unknown item only misses the mxSalesItemName element; its TranDetail stays.
                Continue For
            End If

            ' SingleOrDefault throws if two TranDetail nodes share this sequence number.
            Dim tranDetailNode As XElement = (
                From tranDetail In transaction.Elements("DetailExport").Elements("TranDetail")
                Where tranDetail.Elements("item_number").Value = sequenceNumber
            ).SingleOrDefault()

            'Check for null object e.g. if the store hasn't got any items setup then someone could potentially
            'invoice a tender, however in MMS there will be no sales items available for sale.
            If tranDetailNode Is Nothing Then
                Continue For
            End If

            ' Names are added before the reordering below, so the copies made there carry them.
            tranDetailNode.Add(New XElement("mxSalesItemName", salesItemPollingInfo.Description))
        Next

        'Sort the detail export element so that all children TranDetailNodes appear under their parent node
        Dim parentItemList As New List(Of String)
        For Each detailedItem In transaction.Elements("DetailExport").Elements("TranDetail").Reverse()

            Dim parentItemNumber = detailedItem.Elements("parent_item_number").Single().Value
            If parentItemNumber <> "0" Then
                'This is a child item, so add it after its parent node
                Dim itemNumber As String = detailedItem.Elements("item_number").Value
                transaction.Elements("DetailExport").Elements("TranDetail").Where(Function(x) x.Elements("item_number").Value = parentItemNumber).Single().AddFirst(detailedItem)
                If Not parentItemList.Contains(itemNumber) Then
                    parentItemList.Add(itemNumber)
                End If
            End If
        Next

        'Add Credit Items to the Detail items list
        For Each detailedItem In transaction.Elements("CreditExport").Elements("TranCredit")
            Dim itemNumber = detailedItem.Elements("item_number").Single().Value
            ' Single throws when no top-level TranDetail has this item_number, or when several do.
            ' The exception sends the whole file to .err.
            transaction.Elements("DetailExport").Elements("TranDetail").Where(Function(x) x.Elements("item_number").Value = itemNumber).Single().Add(detailedItem)
        Next

        'Remove Credits export
        transaction.Elements("CreditExport").Remove()

        'Add Discount Items to the Detail Item List.
        For Each discount In transaction.Elements("ItemDiscountExport").Elements("ItemDiscount")
            Dim parentNumber = discount.Elements("item_number").Single().Value
            Dim discountNumber = discount.Elements("discount_item_number").Single().Value

            'Filter out the "Non-Discount" discount items.
            If parentNumber = discountNumber Then
                Continue For
            End If
            Dim discountItem = (From tranDetail In transaction.Elements("DetailExport").Elements("TranDetail")
                  Where tranDetail.Element("item_number").Value = discountNumber).SingleOrDefault()
            If discountItem IsNot Nothing Then
                'Rule will move a discount item into the ItemDiscount Export for a discount event which
                'we will then store in the MMS Database
                If (discountItem.Element("event_id").Value = "10108" OrElse discountItem.Element("event_id").Value = "10277") Then
                    discount.Add(discountItem)
                End If
            End If

            'Add the discount object to the any live items listed in the Item Discount export.
            For Each item In (From tranDetail In transaction.Elements("DetailExport").Descendants("TranDetail")
                              Where tranDetail.Elements("item_number").Value = parentNumber)
                ' Descendants also reaches the nested copies made above, so a discount is attached
                ' to every node with this item_number at any depth. The discount is copied each
                ' time because it still has a parent. discountItem was added to it first, so each
                ' copy carries it.
                item.Add(discount)
            Next

            If discountItem IsNot Nothing Then
                If (discountItem.Element("event_id").Value = "10108" OrElse discountItem.Element("event_id").Value = "10277") Then
                    'If this discount item is a discount event, add the discount object to the  any discount items listed
                    'in the Item Discount export so that the ItemDiscountEvent can be persisted.
                    If Not parentItemList.Contains(discountNumber) Then
                        parentItemList.Add(discountNumber)
                    End If
                End If
            End If
        Next
        transaction.Elements("ItemDiscountExport").Remove()

        'Remove any child detail nodes and below which are not marked as Parent Item = 0. Only zero nodes will be saved to mms.
        For Each parent In parentItemList
            Dim childItem = transaction.Elements("DetailExport").Elements("TranDetail").Where(Function(x) x.Elements("item_number").Value = parent).SingleOrDefault()
            If childItem IsNot Nothing Then
                childItem.Remove()
            End If
        Next

        Dim entity As Entity = EntityService.GetEntityByEntityID(entityId, True)
        transaction.Elements("TranHeader").Single().AddFirst(New XElement("mxStoreNumber", entity.StoreNumber))

        ' Enum.Parse accepts a member name, comma-separated names or a numeric string. For example
        ' "12" is Finalised Or Cancelled and gets the flag. An unknown name throws, so the file
        ' goes to .err.
        If (CType([Enum].Parse(GetType(TransactionStatus), transaction.Elements("TranHeader").Elements("status").Single().Value), TransactionStatus) And TransactionStatus.Cancelled) = TransactionStatus.Cancelled Then
            transaction.Elements("TranHeader").Single.Add(New XElement("mxStatusCancelled", "true"))
        End If

        Return transaction
    End Function

    Private Shared Function ListEntitiesToProcess(ByVal taskInstanceNumber As Byte, ByVal maxTaskInstances As Byte) As List(Of Long)
        Dim entities As New List(Of Long)
        Try
            Using reader = Brinofen.Data.Sales.TransactionTLDData.qryMMSTransactionTLD_ListEntityIds_Reader(maxTaskInstances, taskInstanceNumber, Nothing)
                While reader.Read()
                    ' DirectCast needs the column to hold a Long. Any other type throws
                    ' InvalidCastException, which goes to the policy below.
                    entities.Add(DirectCast(reader(0), Long))
                End While
                If Not reader.IsClosed Then
                    reader.Close()
                End If
            End Using
        Catch ex As Exception
            entities = New List(Of Long)
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return entities
    End Function

    Private Shared Sub ShowProgress(ByVal fileName As String, ByVal entityId As Integer, ByVal businessDay As DateTime, ByVal statistics As TLDStatistics, ByVal taskController As ITaskController)
        If taskController Is Nothing Then Exit Sub
        With statistics
            Dim sb As New StringBuilder
            sb.AppendFormat("Processing store {0} of {1}: ", .StoreCounter, .MaxStores)
            sb.AppendFormat("EntityId: {0}; ", entityId)
            sb.AppendFormat("Business Day: {0:dd-MMM-yyyy};, ", businessDay)
            sb.AppendFormat("File: {0}; ", fileName)
            sb.AppendFormat("Files processed: {0}", .FileCounter)
            If .ErrorCount > 0 Then
                sb.AppendFormat("; ERRORS: {0}", .ErrorCount)
            End If
            taskController.SetStatusMsg(sb.ToString)
        End With
    End Sub

#End Region

#Region "Export Functionality"

    Public Shared Function ServicePointExport(ByVal entityID As Long, ByVal businessDate As Date) As Xml.XmlDocument

        ' Pending files are converted first, so the export includes transactions dropped since the
        ' last run. CInt throws OverflowException for ids outside the Int32 range.
        ConvertServicePointFiles(CInt(entityID), businessDate, Nothing)
        Dim xmlDoc As New Xml.XmlDocument()
        xmlDoc.LoadXml(ListTLDTransactionsForExport(CInt(entityID), businessDate).ToString())
        Return xmlDoc

    End Function

    Private Shared Function ListTLDTransactionsForExport(ByVal entityId As Integer, ByVal businessDay As DateTime) As XElement
        'this methods will retrieve compress files from disk, recovers XML
        'data from the compressed files, reads service time information for
        'each transaction, adds the
        'transaction information to an XML document that gets returned to
        'the calling method.

        Dim tldOutDirectory As String = FilePath(entityId, businessDay, Nothing, FileExtensions.tldout)
        ' Both early returns give an empty AllTransactions root rather than Nothing.
        Dim allTransactionsXml As New XElement(AllTransactionsRoot)
        If Not Directory.Exists(tldOutDirectory) Then
            MxLogger.LogWarning(MxLogger.LogCategory.MMS_Service, MxLogger.EventId.TLDExport, 0, "Service Point export directory does not exist", Nothing, "Service Point folder [{0}] does not exist.  LiveLink (entityid {1}) may not have the ""SendOriginalSourceData"" config setting/there were no transactions for this day ({2:dd-MMM-yyyy})/the folder has been removed", tldOutDirectory, entityId, businessDay)

            Return allTransactionsXml
        End If

        Dim allTransactionIds = TransactionSummaryService.GetPosTransactionIds(entityId, businessDay)
        If allTransactionIds.Count <= 0 Then
            Return allTransactionsXml 'no need to go any further.
        End If

        'Read all the transactions from the combined TLD file into a new XML document
        allTransactionsXml = ReadCompressedCombinedTLDFile(GetCombinedTLDFileName(tldOutDirectory, entityId, businessDay, FileExtensions.tldout))

        Dim serviceTimesFromDatabase = TransactionServiceTimeService.GetPosTransactionServiceTimes(entityId, businessDay)
        Dim missingTransactions As New List(Of Long)

        'Process each transaction for the day and add Service Times
        For Each xmlTransaction In allTransactionsXml.Elements("Transaction")
            Dim xmlTranHeader = xmlTransaction.Elements("TranHeader").FirstOrDefault()
            Dim posTransactionID As Long = Long.Parse(xmlTranHeader.Elements("tran_sequence_number").Value)

            ' Removing a Transaction while Elements is being enumerated would end the loop early.
            ' Unknown ids are therefore collected here and removed after it.
            If Not allTransactionIds.Contains(posTransactionID) Then
                'Keep a list of Xml transactions that are not in the MMS database
                missingTransactions.Add(posTransactionID)
            Else
                'Retrieve the serviceTime information for this transaction, and put it in the XMLTransactions object
                Dim serviceTimesListFromDatbase As TransactionServiceTimeList = Nothing
                ' A transaction with no service times, or an empty list, gets no ServiceTimes
                ' element.
                If serviceTimesFromDatabase.TryGetValue(posTransactionID, serviceTimesListFromDatbase) AndAlso serviceTimesListFromDatbase.Count > 0 Then
                    Dim xmlServiceTimes As New XElement("ServiceTimes")
                    For Each serviceTimeStruct In serviceTimesListFromDatbase
                        Dim xmlServiceTime As New XElement("ServiceTime")
                        xmlServiceTime.Add(New XAttribute("Type", serviceTimeStruct.ServiceEvent))
                        ' This is 24-hour time with milliseconds and no date, e.g. "14:05:09.250".
                        xmlServiceTime.Add(New XElement("Time", serviceTimeStruct.ServiceTime.ToString(ServiceTimeFormat)))
                        If serviceTimeStruct.DeviceID.HasValue Then
                            xmlServiceTime.Add(New XElement("Device", serviceTimeStruct.DeviceID.Value.ToString))
                        End If
                        xmlServiceTimes.Add(xmlServiceTime)
                    Next
                    xmlTranHeader.Add(xmlServiceTimes)
                End If
            End If
        Next

        'Remove any Xml Transactions from the final Xml document that exist in the TLD files, but not in the MMs Database (this can happen when the TLD files failed to load to mms on the midnight transactions are exported.
        If missingTransactions.Count > 0 Then
            Dim missingTransactionIds As New StringBuilder()
            For Each posTransactionID In missingTransactions
                missingTransactionIds.Append(posTransactionID).Append(" ")
                Dim posTransactionIDString = posTransactionID.ToString()
                ' Single relies on the combine step keeping one Transaction per sequence number.
                allTransactionsXml.Elements("Transaction").Where(Function(x) x.Elements("TranHeader").Elements("tran_sequence_number").Value = posTransactionIDString).Single().Remove()
            Next
            Dim missingTransactionsXml = New XElement("MissingTransactions")
            ' Ids are separated by spaces and end with one, e.g. "105 212 ".
            missingTransactionsXml.Value = missingTransactionIds.ToString()
            allTransactionsXml.Add(missingTransactionsXml)
        End If

        Return allTransactionsXml
    End Function

    Private Shared Function ReadCompressedCombinedTLDFile(ByVal tldFile As String) As XElement
        ' Encoding.Default is the machine's ANSI code page. It must match CompressAndSaveTLDFile,
        ' and characters outside that page do not survive the round trip.
        Return XElement.Parse(Encoding.[Default].GetString(mod_MMS_Compression.DecompressByteArray(FileUtilities.ReadAllBytes(tldFile, 5, 500), CompressionFormat.Original).ToArray()))
    End Function

    Private Shared Sub CompressAndSaveTLDFile(ByVal tldFile As String, ByVal xml As XElement)
        FileUtilities.WriteAllBytes(tldFile, mod_MMS_Compression.CompressByteArray(Encoding.[Default].GetBytes(xml.ToString), CompressionFormat.Original, Xceed.Compression.CompressionMethod.Deflated64), 5, 500)
    End Sub

    ''' <summary>
    ''' Merges every matching file from the subdirectories into one .Combined file in
    ''' parentDirectory, replacing any entry with the same transaction sequence number, then deletes
    ''' the merged files. Each parent directory has its own Compressing.lck, separate from
    ''' Processing.lck.
    ''' </summary>
    Private Shared Sub CompressAndCombineAllTLDFiles(ByVal parentDirectory As String, ByVal subDirectories As String(), ByVal entityId As Integer, ByVal businessDay As Date, ByVal extension As FileExtensions, ByVal taskController As ITaskController)
        'The tldout files are contained within several subdirectories.  All these files need to be combined into a single TLD file
        Dim allTldFiles As New List(Of String)

        'Set up a lock file
        Dim tldCompressLockFile = Path.Combine(parentDirectory, "Compressing.lck")
        Dim fileInfo As New FileInfo(tldCompressLockFile)

        Dim numTries As Integer = 0
        Const maxTries As Integer = 5

        Try
            While numTries <= maxTries
                Try
                    numTries += 1

                    Using lockStream = fileInfo.Open(FileMode.OpenOrCreate, FileAccess.Write, FileShare.None)
                        allTldFiles.Clear()
                        For Each subDir In subDirectories
                            Dim files As String() = Directory.GetFiles(subDir, String.Format("{0}_*.{1}", entityId, extension))
                            If files.Length > 0 Then
                                allTldFiles.AddRange(files)
                            End If
                        Next

                        Dim fileCount As Integer = 0

                        If allTldFiles.Count > 0 Then

                            ' Read the combined file into memory (as an XElement)
                            Dim combinedTLDFileName As String = GetCombinedTLDFileName(parentDirectory, entityId, businessDay, extension)
                            Dim combinedXmlTlds As XElement
                            If File.Exists(combinedTLDFileName) Then
                                combinedXmlTlds = ReadCompressedCombinedTLDFile(combinedTLDFileName)
                            Else
                                'Create a new combined TLD node
                                combinedXmlTlds = New XElement(AllTransactionsRoot)
                            End If

                            'Loop through each TLD file; decompress; combine it with the combined file
                            For Each file In allTldFiles
                                fileCount += 1
                                If taskController IsNot Nothing Then
                                    taskController.SetStatusMsg(String.Format("Combining and compressing store {0} ({1}).  File {2} of {3}", entityId, extension, fileCount, allTldFiles.Count))
                                End If
                                Try
                                    Dim tldTransaction, xmlFile As XElement
                                    Select Case extension
                                        Case FileExtensions.done
                                            'Read the file
                                            tldTransaction = XElement.Parse(FileUtilities.ReadAllText(file, 3, 500))

                                            'Decompress data
                                            Dim transactionId = tldTransaction.Attribute("transeq").Value
                                            xmlFile = XElement.Parse(mod_MMS_Compression.DecompressBase64String(tldTransaction.Elements("data").Single().Value))
                                            tldTransaction.Elements("data").Remove()
                                            tldTransaction.Add(xmlFile)
                                            ' Only earlier entries whose element is named tld are
                                            ' found for replacement.
                                            xmlFile = combinedXmlTlds.Elements("tld").Where(Function(x) x.Attribute("transeq").Value = transactionId).SingleOrDefault()
                                        Case FileExtensions.tldout
                                            tldTransaction = XElement.Parse(mod_MMS_Compression.DecompressBase64String(FileUtilities.ReadAllText(file, 3, 500)))
                                            Dim transactionHeader = tldTransaction.Elements("TranHeader")
                                            Dim transactionId = transactionHeader.Elements("tran_sequence_number").Value()
                                            xmlFile = combinedXmlTlds.Elements("Transaction").Where(Function(x) x.Elements("TranHeader").Elements("tran_sequence_number").Value = transactionId).SingleOrDefault()
                                        Case Else
                                            Throw New ArgumentOutOfRangeException("Only "".done"" and "".tldout"" files are supported.")
                                    End Select

                                    ' Removing the older entry keeps one node per sequence number,
                                    ' which the Single lookups in the export rely on.
                                    If xmlFile IsNot Nothing Then
                                        xmlFile.Remove()
                                    End If
                                    combinedXmlTlds.Add(tldTransaction)
                                Catch ex As Exception
                                    'SMART-219: If anything goes wrong decompressing a tld file, don't skip the rest, but log it and move on
                                    '
                                    ' A consequence of ignoring these errors is that there may be sales in the
                                    ' Activity database (MMS SQL) that don't show up in Pandora (MMS Analytcis SSAS)
                                    MxLogger.LogError(MxLogger.LogCategory.MMS_Service, MxLogger.EventId.TLDConversion, 1, "Error compressing TLD file - exports will be incorrect", Nothing,
                                        "Filename: [{0}], EntityId: [{1}], BusinessDay: [{2:yyyy-MMM-dd}]. Exception: {3}", file, entityId, businessDay, ex)
                                    ' The rename to .err drops the file from the
                                    ' "{entity}_*.{ext}" search, so one bad file does not block
                                    ' the rest on every run.
                                    RenameFile(file, FileExtensions.err)
                                End Try

                                If taskController IsNot Nothing Then
                                    If taskController.IsCancelled Then
                                        'If the task has been cancelled, then stop processing by flagging all transactions
                                        '   as new; this will cause it to be reprocessed next time
                                        FlagNewTransactions(entityId, businessDay, Nothing)
                                        ' Leaving before the save below discards this pass. The
                                        ' individual files were not deleted, so they are merged
                                        ' again next run.
                                        Exit Sub
                                    End If
                                End If
                            Next

                            ' We have processed all the TLD files, so dump the updated combined file  back to disk for next time
                            CompressAndSaveTLDFile(combinedTLDFileName, combinedXmlTlds)
                            ' Since the files were successfully compressed and copied to the combined TLD file, delete the individual
                            ' files so that they don't need to be reprocessed during subsequent exports
                            For Each tldFile In allTldFiles
                                ' Deletion happens only after the combined file is written, so a
                                ' failed save leaves every source file for the next run. Files
                                ' renamed .err no longer exist under their old name and are
                                ' skipped.
                                If File.Exists(tldFile) Then
                                    File.Delete(tldFile)
                                End If
                            Next

                        End If

                    End Using

                    Exit While

                Catch ioEx As IOException
                    If numTries > maxTries Then
                        Exit Sub
                    Else
                        Thread.Sleep(500)
                    End If
                Catch ex As Exception
                    MxLogger.LogError(MxLogger.LogCategory.MMS_Service, MxLogger.EventId.TLDConversion, 1, "Error compressing TLD files", Nothing, "EntityId: [{0}], BusinessDay: [{1:yyyy-MMM-dd}]. Exception: {2}", entityId, businessDay, ex)
                    Throw
                End Try

            End While

        Finally
            Try
                File.Delete(tldCompressLockFile)
            Catch
            End Try
        End Try

    End Sub

    Private Shared Function GetCombinedTLDFileName(ByVal parentDirectory As String, ByVal entityId As Integer, ByVal businessDay As Date, ByVal extension As FileExtensions) As String
        ' Example: entity 42 gives "42_yyyyMMdd_out.Combined" for tldout and
        ' "42_yyyyMMdd_in_done.Combined" otherwise. The .Combined extension and the
        ' parent-directory location keep it out of the per-file searches.
        Return Path.Combine(parentDirectory, String.Format("{0}_{1:yyyyMMdd}_{2}.Combined", entityId, businessDay, If(extension = FileExtensions.tldout, "out", "in_done")))
    End Function


#End Region


End Class

End Namespace
