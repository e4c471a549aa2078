''' <summary>STM flat files: employees and products written through their named XSLT exports to the export and data folders.
''' Seeded ids: entity 30030, export definitions 30030-30033, users and sales items 300030-300039.</summary>
Public Class StmExportJobTests

    ''' <summary>
    ''' Writes STM flat files for one store through XSLT exports found by name, and reads the files
    ''' back. xUnit builds a new instance for each test, so the constructor runs before every test.
    ''' It deletes both folders so the tests see only files from that run. It then seeds four
    ''' exports, the store, its two users and three sales items, two of them priced at the store.
    ''' Each script writes one pipe-joined line per Root/tbResults row, so file contents can be
    ''' compared as text.
    ''' </summary>
    Private Const ExportFolder As String = "/tmp/stm-export-30030"
    Private Const DataFolder As String = "/tmp/stm-data-30030"

    ''' <summary>
    ''' Files are laid out as folder/30030/type/name.dat, which ReadStmFile rebuilds.
    ''' </summary>
    Public Sub New()
        For Each folder In {ExportFolder, DataFolder}
            If IO.Directory.Exists(folder) Then IO.Directory.Delete(folder, True)
        Next
        ' Each entry is a code, a space, then its columns. At index i it becomes export 30030 + i.
        ' For example, "SDEMXD EmployeeNumber,UserName" at index 2 gives export 30032, file
        ' SDEMXD.dat and a script writing EmployeeNumber|UserName.
        Dim exports = {"MSPROD ProductCode,Description,SalesUnitPrice,OnPrepScreens", "SDEMPD EmployeeNumber,FirstName,LastName", "SDEMXD EmployeeNumber,UserName", "BADGE EmployeeNumber,DisplayName"}
        ' Exports are also deleted by name, so only the seeded scripts match the STM Export names.
        Sql("DELETE FROM XSLTManagerScripts WHERE XSLTManagerID BETWEEN 30030 AND 30033; DELETE FROM XSLTManager WHERE XSLTManagerID BETWEEN 30030 AND 30033 OR Name LIKE 'STM Export %';" &
            String.Concat(exports.Select(Function(e, i) $"INSERT INTO XSLTManager (XSLTManagerID, Name, FileName) VALUES ({30030 + i}, 'STM Export {e.Split(" "c)(0)}', '{e.Split(" "c)(0)}.dat');" &
                $"INSERT INTO XSLTManagerScripts (XSLTManagerScriptID, XSLTManagerID, Script) VALUES ({30030 + i}, {30030 + i}, '<xsl:stylesheet version=""1.0"" xmlns:xsl=""http://www.w3.org/1999/XSL/Transform""><xsl:output method=""text""/>" &
                "<xsl:template match=""/""><xsl:for-each select=""Root/tbResults"">" & String.Join("|", e.Split(" "c)(1).Split(","c).Select(Function(c) $"<xsl:value-of select=""{c}""/>")) &
                "<xsl:text>&#10;</xsl:text></xsl:for-each></xsl:template></xsl:stylesheet>');")) &
            "REPLACE INTO Entity (EntityID, Entity) VALUES (30030, 'STM Store');" &
            "DELETE FROM Users WHERE EntityID = 30030 OR UserID BETWEEN 300030 AND 300039;" &
            "INSERT INTO Users (UserID, UserName, FirstName, LastName, DisplayName, EntityID, EmployeeNumber) VALUES (300031, 'stm300031', 'Ann', 'Ash', 'Ann A', 30030, 'E31'), (300030, 'stm300030', 'Bob', 'Birch', 'Bob B', 30030, 'E30');" &
            "DELETE FROM POSSTMSalesItemEntity WHERE EntityID = 30030; DELETE FROM POSSTMSalesItem WHERE SalesItemID BETWEEN 300030 AND 300039;" &
            "DELETE FROM EntitySalesItem WHERE EntityID = 30030; DELETE FROM SalesItem WHERE SalesItemID BETWEEN 300030 AND 300039;" &
            "INSERT INTO SalesItem (SalesItemID, ItemCode, Description) VALUES (300030, 'STM300030', 'Burger'), (300031, 'STM300031', 'Fries'), (300032, 'STM300032', 'Shake');" &
            "INSERT INTO EntitySalesItem (EntityID, SalesItemID, SalesUnitPrice) VALUES (30030, 300030, 5.5), (30030, 300031, 2.25);" &
            "INSERT INTO POSSTMSalesItem (SalesItemID, ProductCode, DiscountAllowed) VALUES (300030, 'P30', 1), (300031, 'P31', 0), (300032, 'P32', 1)")
    End Sub

    Private Shared Function ReadStmFile(ByVal folder As String, ByVal type As String, ByVal name As String) As String
        Return IO.File.ReadAllText(IO.Path.Combine(folder, "30030", type, name & ".dat"))
    End Function

    <Fact>
    Public Sub TheEmployeeFilesAreWrittenToBothFolders()
        StmExportService.ExportEmployees(30030)

        For Each folder In {ExportFolder, DataFolder}
            ' Bob's row comes first although Ann's is inserted first, so rows are in
            ' employee-number order.
            Assert.Equal("E30|Bob|Birch" & vbLf & "E31|Ann|Ash" & vbLf, ReadStmFile(folder, "Employees", "SDEMPD"))
            Assert.Equal("E30|stm300030" & vbLf & "E31|stm300031" & vbLf, ReadStmFile(folder, "Employees", "SDEMXD"))
            Assert.Equal("E30|Bob B" & vbLf & "E31|Ann A" & vbLf, ReadStmFile(folder, "Employees", "BADGE"))
        Next
    End Sub

    <Fact>
    Public Sub TheProductFileCarriesTheStoresItemsWithThePrepScreensSetForTheStore()
        ' Store prep screens "101" are set for the burger, with 0 passed as the second argument.
        Assert.Equal(1, StmExportService.UpdateOrInsertPOSSTMSalesItemEntity(30030, 0, 300030, "101"))
        ' An empty prep-screen string is stored for the fries.
        Assert.Equal(1, StmExportService.UpdateOrInsertPOSSTMSalesItemEntity(30030, 0, 300031, ""))

        StmExportService.ExportProducts(30030)

        ' The empty prep-screen string comes out as 000. Prices have four places. The shake has no
        ' store price row and is left out.
        Assert.Equal("P30|Burger|5.5000|101" & vbLf & "P31|Fries|2.2500|000" & vbLf, ReadStmFile(DataFolder, "Products", "MSPROD"))
        ' a real file of a real folder, whether or not MONO_IOMAP maps backslashes (.ci/test sets it, a host need not)
        Assert.Equal({IO.Path.Combine(DataFolder, "30030", "Products", "MSPROD.dat")}, IO.Directory.GetFiles(IO.Path.Combine(DataFolder, "30030", "Products")))
        ' Nothing is written at the top of the data folder itself.
        Assert.Empty(IO.Directory.GetFiles(DataFolder))
    End Sub

    <Fact>
    Public Sub AnEmptyListOfProductsWritesNoFile()
        ' An explicit empty list of products is passed.
        StmExportService.ExportProducts(30030, New Long() {})

        ' The data folder either does not exist or holds no file at any depth.
        Assert.False(IO.Directory.Exists(DataFolder) AndAlso IO.Directory.EnumerateFiles(DataFolder, "*", IO.SearchOption.AllDirectories).Any())
    End Sub

End Class
