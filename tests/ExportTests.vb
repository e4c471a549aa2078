Imports System.Data.SqlClient

Public Class ExportTests

    <Fact>
    Public Sub ExportDataComesFromTheExportProcedure()
        ' A fresh GUID name makes the select-by-name procedure match only this definition, so
        ' Single holds without any cleanup.
        Dim name As String = "Export " & Guid.NewGuid().ToString("N")
        Dim id As Integer = XSLTService.Insert(name, "", "qryMMSXSLTManager_SelectByName", False, "", "<storeNum>.xml", "", True, False, False, "", False)

        Dim ds As DataSet = XSLTService.GetXSLTExportData("qryMMSXSLTManager_SelectByName", New List(Of SqlParameter) From {New SqlParameter("@xsltName", name)})

        Assert.Equal(CLng(id), CLng(ds.Tables("tbResults").Rows.Cast(Of DataRow)().Single()("XSLTManagerID")))
    End Sub

End Class
