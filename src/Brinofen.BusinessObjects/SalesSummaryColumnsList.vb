Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Describes one column of a sales summary for an entity: its usage, column type, formula ID or
    ''' field name, and position.
    ''' </summary>
    Public Class SalesSummaryColumns

        Public Property SalesSummaryColumnsID As Long
        Public Property EntityID As Integer
        Public Property Usage As String
        Public Property ColumnType As String
        Public Property FormulaID As String
        Public Property FieldName As String
        Public Property Position As Integer

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Each ReadField result is assigned to the property's own type. The reader must already be
        ''' on a row.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            SalesSummaryColumnsID = ReadField(reader, "SalesSummaryColumnsID")
            EntityID = ReadField(reader, "EntityID")
            Usage = ReadField(reader, "Usage")
            ColumnType = ReadField(reader, "ColumnType")
            FormulaID = ReadField(reader, "FormulaID")
            FieldName = ReadField(reader, "FieldName")
            ' Position is only stored. The list keeps reader order and does not sort by this
            ' value.
            Position = ReadField(reader, "Position")
        End Sub

    End Class

    Public Class SalesSummaryColumnsList
        Inherits List(Of SalesSummaryColumns)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one column definition per row until Read returns False.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New SalesSummaryColumns(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
