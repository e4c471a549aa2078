' Writes flat .dat export files for an entity's products and employees, and wraps data-layer calls
' that read, insert and update POS sales item rows. Each Export method fetches one or more
' DataSets through the Get…DataForExport functions and hands each DataSet to ExportStmFile.
' ExportStmFile looks up a named XSLT, turns the DataSet into text, writes it to a temporary file
' and moves that file into place under root\entity\file type\file name.dat. Product files go to
' the StmDataFilePath root only; employee files go to both the export root and the data root.
' Every data call passes its errors to the "Service Policy" exception policy and rethrows only
' when the policy asks.
Imports System.Data
Imports System.Data.SqlClient
Imports System.IO
Imports System.Web
Imports System.Web.Hosting
Imports Brinofen.BusinessObjects
Imports Brinofen.Configuration
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class StmExportService

    ''' <summary>
    ''' ExportStmFile resolves these names through XSLTService.SelectByName, so changing a value
    ''' changes which stored transform is found.
    ''' </summary>
    Private Const XsltProductTransform As String = "STM Export MSPROD"
    Private Const XsltEmployeeTransform_SDEMPD As String = "STM Export SDEMPD"
    Private Const XsltEmployeeTransform_SDEMXD As String = "STM Export SDEMXD"
    Private Const XsltEmployeeTransform_BADGE As String = "STM Export BADGE"

    ''' <summary>
    ''' In MakeExportFileName the member name becomes the folder under the entity folder, so
    ''' renaming a member moves where its files are written.
    ''' </summary>
    Private Enum StmFileType
        Products
        Employees
    End Enum

    ''' <summary>
    ''' The member name becomes the base name of the file, e.g. SDEMXD gives SDEMXD.dat.
    ''' </summary>
    Private Enum StmFileName
        MSPROD
        SDEMPD
        SDEMXD
        BADGE
    End Enum

    ''' <summary>
    ''' Export data for a given sales item (or all sales items for the given entity) to the flat text file
    ''' </summary>
    ''' <param name="entityID">Entity to export for</param>
    ''' <param name="salesItemID">If present (not Long.MinValue) limit export to only the given ID.</param>
    Public Shared Sub ExportProducts(ByVal entityID As Long, Optional ByVal salesItemID As Long = Long.MinValue)

        ' When the query returns no valid data this is Nothing, and ExportStmFile is still called
        ' with it.
        Dim ds As DataSet = GetMSPRODDataForExport(entityID, salesItemID)

        ExportStmFile(entityID, ds, XsltProductTransform, StmFileType.Products, StmFileName.MSPROD, MxAppSettings.StmDataFilePath)

    End Sub

    ''' <summary>
    ''' Export data for a given set of sales items (or all sales items for the given entity) to the flat text file
    ''' </summary>
    ''' <param name="entityID">Entity to export for</param>
    ''' <param name="salesItemIDs">Array of SalesItemIDs to export</param>
    Public Shared Sub ExportProducts(ByVal entityID As Long, ByVal salesItemIDs() As Long)
        ' ds stays Nothing only for an empty array, and then no file is written. For a non-empty
        ' array a DataSet is created on the first pass even if every query returns Nothing, so an
        ' empty DataSet is still exported.
        Dim ds As DataSet = Nothing
        For Each salesItemID As Long In salesItemIDs
            Dim ds2 As DataSet = GetMSPRODDataForExport(entityID, salesItemID)
            If ds Is Nothing Then
                ds = New DataSet
            End If
            If ds2 IsNot Nothing Then
                ' Merge combines tables that share a name, so the per-item results collect into
                ' the same table or tables and end up in one file.
                ds.Merge(ds2)
            End If
        Next

        If ds IsNot Nothing Then
            ExportStmFile(entityID, ds, XsltProductTransform, StmFileType.Products, StmFileName.MSPROD, MxAppSettings.StmDataFilePath)
        End If

    End Sub

    Private Shared Function MakeExportFileName(ByVal entityId As Long, ByVal rootPath As String, ByVal fileType As StmFileType, ByVal fileName As StmFileName) As String

        ' Example: entity 42, root C:\stm, Products and MSPROD give
        ' C:\stm\42\Products\MSPROD.dat. The format's backslashes become the platform's
        ' separator.
        Return Path.Combine(rootPath, String.Format("{0}\{1}\{2}.dat", entityId, fileType, fileName).Replace("\"c, Path.DirectorySeparatorChar))

    End Function

    ''' <summary>
    ''' Export data for the given user (or all users for the given entity) to the flat text file
    ''' </summary>
    ''' <param name="entityID">Entity to export for</param>
    ''' <param name="userID">If present (not Long.MinValue) limit export to only the given ID.</param>
    Public Shared Sub ExportEmployees(ByVal entityID As Long, Optional ByVal userID As Long = Long.MinValue)

        ' SDEMPD - Employee Data
        Dim ds As DataSet = GetSDEMPDDataForExport(entityID, userID)
        ' Each employee file is written twice, first under StmDataFileExportPath and then under
        ' StmDataFilePath. The second write works on a Copy made after the first call, so the two
        ' calls never share a DataSet instance.
        ExportStmFile(entityID, ds, XsltEmployeeTransform_SDEMPD, StmFileType.Employees, StmFileName.SDEMPD, MxAppSettings.StmDataFileExportPath)
        ' Nothing stays Nothing here, so the second write also receives Nothing whenever the query
        ' gave no valid data.
        Dim ds2 As DataSet = If(ds IsNot Nothing, ds.Copy, Nothing)
        ExportStmFile(entityID, ds2, XsltEmployeeTransform_SDEMPD, StmFileType.Employees, StmFileName.SDEMPD, MxAppSettings.StmDataFilePath)

        ' SDEMXD - Employee Exempt
        ds = GetSDEMXDDataForExport(entityID, userID)
        ExportStmFile(entityID, ds, XsltEmployeeTransform_SDEMXD, StmFileType.Employees, StmFileName.SDEMXD, MxAppSettings.StmDataFileExportPath)
        ds2 = If(ds IsNot Nothing, ds.Copy, Nothing)
        ExportStmFile(entityID, ds2, XsltEmployeeTransform_SDEMXD, StmFileType.Employees, StmFileName.SDEMXD, MxAppSettings.StmDataFilePath)

        ' BADGE 
        ds = GetBADGEDataForExport(entityID, userID)
        ExportStmFile(entityID, ds, XsltEmployeeTransform_BADGE, StmFileType.Employees, StmFileName.BADGE, MxAppSettings.StmDataFileExportPath)
        ds2 = If(ds IsNot Nothing, ds.Copy, Nothing)
        ExportStmFile(entityID, ds2, XsltEmployeeTransform_BADGE, StmFileType.Employees, StmFileName.BADGE, MxAppSettings.StmDataFilePath)

    End Sub

    ''' <summary>
    ''' Export data for the given set of users (or all users for the given entity) to the flat text file
    ''' </summary>
    ''' <param name="entityID">Entity to export for</param>
    ''' <param name="userIDs">Array of UserIDs to export</param>
    Public Shared Sub ExportEmployees(ByVal entityID As Long, ByVal userIDs() As Long)
        ' Only the SDEMPD file is produced for a list of users; SDEMXD and BADGE are written only
        ' by the single-user overload. As with products, an empty array leaves ds Nothing and
        ' writes nothing.
        Dim ds As DataSet = Nothing
        For Each userID As Long In userIDs
            Dim ds2 As DataSet = GetSDEMPDDataForExport(entityID, userID)
            If ds Is Nothing Then
                ds = New DataSet
            End If
            If ds2 IsNot Nothing Then
                ds.Merge(ds2)
            End If
        Next

        If ds IsNot Nothing Then
            ExportStmFile(entityID, ds, XsltEmployeeTransform_SDEMPD, StmFileType.Employees, StmFileName.SDEMPD, MxAppSettings.StmDataFileExportPath)
            Dim ds2 As DataSet = ds.Copy
            ExportStmFile(entityID, ds2, XsltEmployeeTransform_SDEMPD, StmFileType.Employees, StmFileName.SDEMPD, MxAppSettings.StmDataFilePath)
        End If

    End Sub

    ''' <summary>
    ''' The list is built inside the Using block because the reader is disposed when the block ends.
    ''' Nothing is returned if the policy swallows an error.
    ''' </summary>
    Public Shared Function ListPOSSTMSalesItems(ByVal salesItemID As Long) As PosStmSalesItemList

        Dim posStmSalesItemList As PosStmSalesItemList = Nothing
        Try
            Using dr As IDataReader = Brinofen.Data.StmExportData.qryMMSPOSSTMSalesItem_ListBySalesItemID_Reader(salesItemID, Nothing)
                posStmSalesItemList = New PosStmSalesItemList(dr)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return posStmSalesItemList

    End Function

    ''' <summary>
    ''' Returns Nothing in two cases, a swallowed error and a result that
    ''' ServicesUtility.DataSetValid rejects, and callers cannot tell them apart.
    ''' </summary>
    Public Shared Function ListPOSSTMSalesItemEntity(ByVal entityID As Long, ByVal salesItemID As Long) As DataSet

        Dim ds As DataSet = Nothing

        Try
            ds = Brinofen.Data.StmExportData.qryMMSPOSSTMSalesItemEntity_ListByEntityID_SalesItemID(entityID, salesItemID, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If Not ServicesUtility.DataSetValid(ds) Then
            Return Nothing
        Else
            Return ds
        End If

    End Function

    ''' <summary>
    ''' The argument list matches InsertPosStmSalesItem position by position, so both must change
    ''' together when a field is added. The result stays -1 only when the call threw and the policy
    ''' swallowed the error.
    ''' </summary>
    Public Shared Function UpdatePOSSTMSalesItem(ByVal posStmSalesItem As PosStmSalesItem) As Integer

        Dim opResult As Integer = -1
        Try
            With posStmSalesItem
                opResult = Brinofen.Data.StmExportData.qryMMSPOSSTMSalesItem_Update(.SalesItemID, .ProductCode, .HOProductCode, .Condiment, .PiecesPackSize, .PiecesType, .StdRecipeCondiment, .DisplayOnPack, .DiscountAllowed, .VoucherAllowed, .OnPrepPrinters, .ChuteProductCode1, .ChuteProductCode2, .ChuteProductCode3, .ChuteProductCode4, .ChuteProductCode5, .QuantityOfProduct1, .QuantityOfProduct2, .QuantityOfProduct3, .QuantityOfProduct4, .QuantityOfProduct5, .GroupCode1, .GroupCode2, .GroupCode3, .GroupCode4, .GroupCode5, .GroupCode6, .GroupCode7, .GroupCode8, .RatioOfGroup1, .RatioOfGroup2, .RatioOfGroup3, .RatioOfGroup4, .RatioOfGroup5, .RatioOfGroup6, .RatioOfGroup7, .RatioOfGroup8, .DiscountType, .TakeawayTaxExempt, .OnPrepScreensDeft, Nothing, 0, False)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return opResult

    End Function

    ''' <summary>
    ''' The fixed "000" is sent whatever the inputs are. zoneID is passed only by this method, not
    ''' by the plain update or insert of the entity row.
    ''' </summary>
    Public Shared Function UpdateOrInsertPOSSTMSalesItemEntity(ByVal entityID As Long, ByVal zoneID As Integer, ByVal salesItemID As Long, ByVal onPrepScreens As String) As Integer

        Dim opResult As Integer = -1

        Try
            opResult = Brinofen.Data.StmExportData.qryMMSPOSSTMSalesItemEntity_InsertOrUpdate(entityID, zoneID, salesItemID, onPrepScreens, "000", Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return opResult

    End Function

    Public Shared Function UpdatePOSSTMSalesItemEntity(ByVal entityID As Long, ByVal salesItemID As Long, ByVal onPrepScreens As String) As Integer

        Dim opResult As Integer = -1

        Try
            opResult = Brinofen.Data.StmExportData.qryMMSPOSSTMSalesItemEntity_Update(entityID, salesItemID, onPrepScreens, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return opResult

    End Function

    Public Shared Function InsertPosStmSalesItem(ByVal posStmSalesItem As PosStmSalesItem) As Integer
        Dim opResult As Integer = -1
        Try
            With posStmSalesItem
                opResult = Brinofen.Data.StmExportData.qryMMSPOSSTMSalesItem_Insert(.SalesItemID, .ProductCode, .HOProductCode, .Condiment, .PiecesPackSize, .PiecesType, .StdRecipeCondiment, .DisplayOnPack, .DiscountAllowed, .VoucherAllowed, .OnPrepPrinters, .ChuteProductCode1, .ChuteProductCode2, .ChuteProductCode3, .ChuteProductCode4, .ChuteProductCode5, .QuantityOfProduct1, .QuantityOfProduct2, .QuantityOfProduct3, .QuantityOfProduct4, .QuantityOfProduct5, .GroupCode1, .GroupCode2, .GroupCode3, .GroupCode4, .GroupCode5, .GroupCode6, .GroupCode7, .GroupCode8, .RatioOfGroup1, .RatioOfGroup2, .RatioOfGroup3, .RatioOfGroup4, .RatioOfGroup5, .RatioOfGroup6, .RatioOfGroup7, .RatioOfGroup8, .DiscountType, .TakeawayTaxExempt, .OnPrepScreensDeft, Nothing, 0, False)
            End With
        Catch ex As Exception

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try
        Return opResult
    End Function

    Public Shared Function InsertPosStmSalesItemEntity(ByVal entityID As Long, ByVal salesItemID As Long, ByVal onPrepScreens As String) As Integer
        Dim opResult As Integer = -1
        Try
            opResult = Brinofen.Data.StmExportData.qryMMSPOSSTMSalesItemEntity_Insert(entityID, salesItemID, onPrepScreens, Nothing, 0, False)
        Catch ex As Exception

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try
        Return opResult
    End Function

    ''' <summary>
    ''' Unlike the other three Get…DataForExport functions this one is public; both ExportProducts
    ''' overloads use it. The salesItemID, including Long.MinValue, goes to the query unchanged.
    ''' </summary>
    Public Shared Function GetMSPRODDataForExport(ByVal entityID As Long, ByVal salesItemID As Long) As DataSet

        Dim dataSet As DataSet = Nothing

        Try
            dataSet = Brinofen.Data.StmExportData.qryMMSSTMExportMSPROD(entityID, salesItemID, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If Not ServicesUtility.DataSetValid(dataSet) Then
            Return Nothing
        Else
            Return dataSet
        End If

    End Function

    ''' <summary>
    ''' Follows the same pattern as GetMSPRODDataForExport with a user ID as the filter. The SDEMXD
    ''' and BADGE functions below differ from it only in the query they call.
    ''' </summary>
    Private Shared Function GetSDEMPDDataForExport(ByVal entityID As Long, ByVal userID As Long) As DataSet

        Dim dataSet As DataSet = Nothing

        Try
            dataSet = Brinofen.Data.StmExportData.qryMMSSTMExportSDEMPD(entityID, userID, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If Not ServicesUtility.DataSetValid(dataSet) Then
            Return Nothing
        Else
            Return dataSet
        End If

    End Function

    Private Shared Function GetSDEMXDDataForExport(ByVal entityID As Long, ByVal userID As Long) As DataSet

        Dim dataSet As DataSet = Nothing

        Try
            dataSet = Brinofen.Data.StmExportData.qryMMSSTMExportSDEMXD(entityID, userID, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If Not ServicesUtility.DataSetValid(dataSet) Then
            Return Nothing
        Else
            Return dataSet
        End If

    End Function

    Private Shared Function GetBADGEDataForExport(ByVal entityID As Long, ByVal userID As Long) As DataSet

        Dim dataSet As DataSet = Nothing

        Try
            dataSet = Brinofen.Data.StmExportData.qryMMSSTMExportBADGE(entityID, userID, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If Not ServicesUtility.DataSetValid(dataSet) Then
            Return Nothing
        Else
            Return dataSet
        End If

    End Function

    ''' <summary>
    ''' Turns one DataSet into one .dat file. For example, entity 7 under the data root as Employees
    ''' and BADGE lands in 7\Employees\BADGE.dat below that root.
    ''' </summary>
    Private Shared Sub ExportStmFile(ByVal entityID As Long, ByVal ds As DataSet, ByVal xsltId As String, ByVal fileType As StmFileType, ByVal fileName As StmFileName, ByVal filePath As String)
        ' Run the given XSLT transform on the given DataSet to create a string
        ' Write that string to the configured datafile folder (usually the network datafile share in production)
        Dim Xslt_ID = XSLTService.SelectByName(xsltId)
        ' The XSLT lookup just above sits outside this Try, so an error there reaches the caller
        ' without passing through the exception policy.
        Try
            Dim filePlusPath As String = MakeExportFileName(entityID, filePath, fileType, fileName)
            ' ChangeExtension replaces .dat with .~mx in the same folder, e.g. MSPROD.dat becomes
            ' MSPROD.~mx. The .dat file is therefore replaced only after the whole text has been
            ' written.
            Dim tempFlatFilePlusPath As String = IO.Path.ChangeExtension(filePlusPath, "~mx")
            Using xsltStream As MemoryStream = XSLTService.GenerateXSLT(Xslt_ID, ds)
                ' The transform output is read from the stream's current position as text and
                ' written back with StreamWriter's default UTF-8 encoding.
                Using streamReader As StreamReader = New StreamReader(xsltStream)
                    ' CreateDirectory creates any missing folders on the path and does nothing
                    ' when they already exist, so the first export for a new entity or file type
                    ' still works.
                    Directory.CreateDirectory(IO.Path.GetDirectoryName(tempFlatFilePlusPath))
                    ' False overwrites a temp file left by an earlier run instead of appending to
                    ' it.
                    Using writer As StreamWriter = New StreamWriter(tempFlatFilePlusPath, False)
                        writer.Write(streamReader.ReadToEnd())
                    End Using
                End Using
            End Using
            ' The existing file is deleted first because File.Move fails when the target
            ' exists. Up to three tries are made, 500 ms apart, when the .dat file is busy.
            ' Only IOException is retried; the last one and any other error go to the outer handler.
            For Attempt As Integer = 1 To 3
                Try
                    If IO.File.Exists(filePlusPath) Then
                        IO.File.Delete(filePlusPath)
                    End If
                    IO.File.Move(tempFlatFilePlusPath, filePlusPath)
                    ' Without Exit For a successful move would be followed by another attempt
                    ' against a temp file that no longer exists.
                    Exit For
                Catch ex As IO.IOException When Attempt < 3
                    ' wait a moment then try again
                    Threading.Thread.Sleep(500)
                End Try
            Next

        Catch ex As Exception

            ' When the policy does not ask for a rethrow the error is swallowed, and the caller
            ' gets no sign that the file was not written.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

    End Sub

End Class
