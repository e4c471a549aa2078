' Stands in for Brinofen.Mapping's EDI mapping of the same name (not in this repository), which
' EdiImportSourceProvider loads by name: an X12 810 file becomes the purchase order import's XML.
Namespace Global.Brinofen.Mapping

    Public Class Torlavan_X12_810_To_PurchaseOrder
        Implements Brinofen.Services.DataImports.IXmlDocumentProvider

        ''' <summary>One PurchaseOrder per IT1 line (quantity, then the code after VP), with the ship-to store
        ''' (N1*ST, its code), the vendor (N1*VN, its code) and the delivery date (DTM*002) read before it.</summary>
        Public Function GetXmlDocument(sourceFileName As String) As Xml.XmlDocument Implements Brinofen.Services.DataImports.IXmlDocumentProvider.GetXmlDocument
            Dim root As New XElement("MxDataImport")
            Dim store As String = "", vendor As String = "", delivery As String = ""
            For Each segment As String In IO.File.ReadAllText(sourceFileName).Split("~"c)
                Dim e() As String = segment.Trim().Split("*"c)
                If e(0) = "N1" AndAlso e(1) = "ST" Then store = e(4)
                If e(0) = "N1" AndAlso e(1) = "VN" Then vendor = e(4)
                If e(0) = "DTM" AndAlso e(1) = "002" Then delivery = Date.ParseExact(e(2), "yyyyMMdd", Nothing).ToString("yyyy-MM-dd")
                If e(0) = "IT1" Then root.Add(New XElement("PurchaseOrder", New XElement("StoreNumber", store), New XElement("VendorCode", vendor), New XElement("DeliveryDate", delivery),
                    New XElement("VendorItemCode", e(Array.IndexOf(e, "VP") + 1)), New XElement("Quantity", e(2))))
            Next
            Dim document As New Xml.XmlDocument
            document.LoadXml(root.ToString())
            Return document
        End Function

    End Class

End Namespace
