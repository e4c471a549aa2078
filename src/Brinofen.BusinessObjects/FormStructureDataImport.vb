Namespace Global.Brinofen.BusinessObjects

    Public Class FormStructureDataImport
        Inherits ImportRecordBase

        Public Property StoreNumber As String
        ''' <summary>
        ''' The constructor reads no column into EntityId, so it stays 0 until a caller sets it.
        ''' </summary>
        Public Property EntityId As Long
        Public Property DateKey As String
        Public Property ExtraKey As String
        Public Property XmlData As String
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            ' Each Field call passes the column name that matches its property.
            StoreNumber = Field(Of String)("StoreNumber")
            DateKey = Field(Of String)("DateKey")
            ExtraKey = Field(Of String)("ExtraKey")
            XmlData = Field(Of String)("XmlData")
        End Sub

    End Class

End Namespace
