Namespace Global.Brinofen.BusinessObjects

    Public Class VendorDistributionFormat

        Public Property VendorDistributionFormatID As Long
        Public Property VendorDistributionMethodID As Long
        Public Property Phase As Integer
        Public Property Name As String
        Public Property XSLTString As String
        Public Property Active As Boolean
        ''' <summary>
        ''' This is built in the reader constructor from the same row, not loaded separately.
        ''' </summary>
        Public Property VendorDistributionMethod As VendorDistributionMethod

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            VendorDistributionFormatID = ReadField(reader, "VendorDistributionFormatID")
            VendorDistributionMethodID = ReadField(reader, "VendorDistributionMethodID")
            Phase = ReadField(reader, "Phase")
            Name = ReadField(reader, "Name")
            XSLTString = ReadField(reader, "XSLTString")
            Active = ReadField(reader, "Active")
            ' Reads the method's columns from the same current row, so the query must return them
            ' alongside the format's columns. VendorDistributionMethodID then fills both objects
            ' from the one column.
            VendorDistributionMethod = New VendorDistributionMethod(reader)
        End Sub

    End Class

End Namespace
