Imports System.IO
Imports RENVATEC.Utilities

Public Class UtilitiesTests

    <Fact>
    Public Sub EnumDescriptionGivesTheDisplayTextAndFindsTheMemberBack()
        ' GetDescription returns the member's display text rather than its name.
        Assert.Equal("Transfer (System)", EnumUtils(Of VendorType).GetDescription(VendorType.Transfer))
        ' The lookup by text ignores case, so lower-case input still finds Transfer.
        Assert.Equal(VendorType.Transfer, EnumUtils(Of VendorType).GetEnumFromString("transfer (system)"))
        ' A value that is not a declared member has no description, so its number comes back as
        ' text.
        Assert.Equal("7", EnumUtils(Of VendorType).GetDescription(CType(7, VendorType)))
    End Sub

    ''' <summary>
    ''' The theory runs once for each listed format, so every format is checked both ways.
    ''' </summary>
    <Theory>
    <InlineData(CompressionFormat.Default)>
    <InlineData(CompressionFormat.Original)>
    <InlineData(CompressionFormat.Standard)>
    <InlineData(CompressionFormat.Xceed)>
    <InlineData(CompressionFormat.Zip)>
    <InlineData(CompressionFormat.Binary)>
    <InlineData(CompressionFormat.BinaryFormatter)>
    <InlineData(CompressionFormat.SOAP)>
    Public Sub ObjectsComeBackFromEachCompressionFormat(ByVal format As CompressionFormat)
        ' Two hundred copies of one string compress well, so the 500-byte bound shows each format
        ' really shrinks the data.
        Dim value As New List(Of String)(Enumerable.Repeat("polled sales", 200))
        Dim compressed As Byte() = mod_RENVATEC_Compression.CompressObject(value, format)
        Assert.True(compressed.Length < 500)
        Assert.Equal(value, mod_RENVATEC_Compression.DecompressObject(Of List(Of String))(compressed, format))
    End Sub

    <Fact>
    Public Sub TldTextRoundTripsThroughBase64()
        Dim xml As String = "<tld><data>é</data></tld>"
        ' The é checks that non-ASCII text survives compression and the base64 step unchanged.
        Assert.Equal(xml, MMS.Utilities.mod_MMS_Compression.DecompressBase64String(MMS.Utilities.mod_MMS_Compression.CompressStringToBase64(xml)))
    End Sub

    <Fact>
    Public Sub CompressFilesInDirectoryZipsTheFilesAndDeletesThem()
        Dim dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(dir, "a.xml"), "<a/>")
        File.WriteAllText(Path.Combine(dir, "b.xml"), "<b/>")
        ' The zip is written into the same folder it reads from. Afterwards the two xml files are
        ' gone and only report.zip remains.
        mod_RENVATEC_Compression.CompressFilesInDirectory(dir, dir, "report.zip", False, True)
        Assert.Equal({Path.Combine(dir, "report.zip")}, Directory.GetFiles(dir))
        Using archive As New System.IO.Compression.ZipArchive(File.OpenRead(Path.Combine(dir, "report.zip")))
            ' Entry names are sorted before comparing because the test does not depend on the
            ' order they were added.
            Assert.Equal({"a.xml", "b.xml"}, archive.Entries.Select(Function(e) e.FullName).OrderBy(Function(n) n))
        End Using
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub ArchivedFilesMoveIntoDatedFoldersAndMissingOnesGiveAnEmptyPath()
        Dim dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Directory.CreateDirectory(dir)
        Dim file As String = Path.Combine(dir, "import.csv")
        IO.File.WriteAllText(file, "1,2")
        ' DailyFolder with DateStampFileName moves the file to Archive under a yyyyMMdd folder and
        ' prefixes its name with the same stamp. For example, import.csv archived on a given day
        ' becomes Archive/yyyyMMdd/yyyyMMdd_import.csv.
        Dim archived As String = RENVATECUtils.ManageFiles.ArchiveFile(file, RENVATECUtils.ManageFiles.ArchiveFolderStyle.DailyFolder, RENVATECUtils.ManageFiles.ArchiveFileNameStyle.DateStampFileName, "Archive")
        Assert.Equal(Path.Combine(dir, "Archive", Date.Now.ToString("yyyyMMdd"), Date.Now.ToString("yyyyMMdd") & "_import.csv"), archived)
        Assert.Equal("1,2", IO.File.ReadAllText(archived))
        ' The file was moved by the first call, so archiving the same path again finds nothing and
        ' returns an empty string.
        Assert.Equal("", RENVATECUtils.ManageFiles.ArchiveFile(file, RENVATECUtils.ManageFiles.ArchiveFolderStyle.Year))
        ' Whatever follows the suffix marker in the source name is put before the extension of the
        ' target name. Here "_3" taken from report-fileSuffix-_3.xml turns Sales.xml into
        ' Sales_3.xml.
        Assert.Equal("Sales_3.xml", RENVATECUtils.ManageFiles.ConvertFileNameWithSuffix(Path.Combine(dir, "report-fileSuffix-_3.xml"), "Sales.xml", "-fileSuffix-"))
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub OutputFilesGoThroughXmlSerialization()
        ' Both keys and values must round-trip through XmlSerializer, so the test compares the
        ' whole dictionary read back.
        Dim files As New SerializableDictionary(Of String, String) From {{"/tmp/a-fileSuffix-_0.xml", "Sales_0.xml"}, {"/tmp/b.csv", "Stock.csv"}}
        Dim serializer As New Xml.Serialization.XmlSerializer(GetType(SerializableDictionary(Of String, String)))
        Dim text As New StringWriter()
        serializer.Serialize(text, files)
        Dim back = CType(serializer.Deserialize(New StringReader(text.ToString())), SerializableDictionary(Of String, String))
        Assert.Equal(files, back)
    End Sub

    <Fact>
    Public Sub FileNameTimeTokensAreFilled()
        ' The <yyyy><mm><dd> tokens become the eight date digits and <hh><min><ss> become six time
        ' digits, which the regex checks.
        Dim name As String = Brinofen.Common.FileUtility.ResolveFileNameTimeStamp("Report_<yyyy><mm><dd>_<hh><min><ss>.csv")
        Assert.Matches("^Report_\d{8}_\d{6}\.csv$", name)
        ' Only the date part is compared with now, since the seconds may change between the two
        ' calls.
        Assert.StartsWith("Report_" & Date.Now.ToString("yyyyMMdd"), name)
    End Sub

    ''' <summary>
    ''' PerformStateTransition acts on the object passed to it, so the test gives it a minimal type
    ''' that has a State property.
    ''' </summary>
    Public Class Order
        Public Property State As State
    End Class

    <Fact>
    Public Sub StateEngineMovesOnlyAlongItsTransitions()
        Dim engine As New StateEngine()
        ' This is the only transition registered, from Ordered to Approved by the action Approve.
        engine.AddStateTransition(New State("Ordered"), "Approve", New State("Approved"))
        Dim order As New Order With {.State = New State("Ordered")}
        ' GetAction finds the action name that links the two states. The states are new instances,
        ' so they are matched by value.
        Assert.Equal("Approve", engine.GetAction(order.State, New State("Approved")))
        engine.PerformStateTransition(order, "Approve")
        Assert.Equal(New State("Approved"), order.State)
        ' Once the order is Approved, no transition leaves that state, so a second Approve throws.
        Assert.Throws(Of InvalidOperationException)(Sub() engine.PerformStateTransition(order, "Approve"))
    End Sub

    <Fact>
    Public Sub DataSetHelpersTellAnEmptyTableFromAMissingOneAndGiveTheFirstRow()
        Dim data As New DataSet()
        ' A DataSet without tables is not valid, but one with an empty table is, and GetFirstRow
        ' then gives Nothing.
        Assert.False(ServicesUtility.DataSetValid(data))
        data.Tables.Add().Columns.Add("Name")
        Assert.True(ServicesUtility.DataSetValid(data))
        Assert.Null(ServicesUtility.GetFirstRow(data))
        data.Tables(0).Rows.Add("first")
        data.Tables(0).Rows.Add("second")
        ' GetFirstRow returns the row added first, not any other.
        Assert.Equal("first", ServicesUtility.GetFirstRow(data)("Name"))
        Assert.True(New ServicesUtility.ServiceUtilityWrapper().DataSetHasRows(data))
    End Sub

    <Fact>
    Public Sub FileEncodingIsUnicodeOnlyWithAByteOrderMark()
        Dim path As String = IO.Path.GetTempFileName()
        File.WriteAllText(path, "sales", New Text.UTF8Encoding(True))
        ' Only a UTF-8 file with a byte order mark is reported as Unicode. Without the mark it is
        ' ASCII, and a deleted file gives an empty string.
        Assert.Equal("Unicode", FileService.DetectEncoding(path))
        File.WriteAllText(path, "sales", New Text.UTF8Encoding(False))
        Assert.Equal("ASCII", FileService.DetectEncoding(path))
        File.Delete(path)
        Assert.Equal("", FileService.DetectEncoding(path))
    End Sub

End Class
