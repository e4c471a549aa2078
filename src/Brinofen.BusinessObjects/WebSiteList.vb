Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A website row with an integer ID, a name and a URL, copied from the reader's current row by
    ''' column name.
    ''' </summary>
    Public Class WebSite

        Public Property WebsiteID As Integer
        Public Property Name As String
        Public Property Url As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            WebsiteID = ReadField(reader, "WebsiteID")
            Name = ReadField(reader, "Name")
            Url = ReadField(reader, "Url")
        End Sub

    End Class

    Public Class WebSiteList
        Inherits List(Of WebSite)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one WebSite per row as Read advances. Rows before the reader's current position are
        ''' skipped, and the reader is not closed.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New WebSite(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
