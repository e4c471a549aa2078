Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A template row with its integer ID, name and description, filled from the reader's current
    ''' row by column name.
    ''' </summary>
    Public Class VendorTemplate

        Public Property VendorTemplateID As Integer
        Public Property VendorTemplate As String
        Public Property Description As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            VendorTemplateID = ReadField(reader, "VendorTemplateID")
            VendorTemplate = ReadField(reader, "VendorTemplate")
            Description = ReadField(reader, "Description")
        End Sub

    End Class

    Public Class VendorTemplateList
        Inherits List(Of VendorTemplate)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads until the reader has no more rows and adds one VendorTemplate per row. An empty
        ''' result gives an empty list, and the reader is not closed.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New VendorTemplate(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
