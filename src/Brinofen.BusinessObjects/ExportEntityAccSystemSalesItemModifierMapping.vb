Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A sales item modifier's account mapping for an export entity and accounting system. Rows that share
    ''' a mapping id are combined: the Combined values start with the row's own modifier and grow as the
    ''' other rows' modifiers are appended.
    ''' </summary>
    Public Class ExportEntityAccSystemSalesItemModifierMapping

        ''' <summary>
        ''' Every column of the source row by name, case-insensitive, with database nulls stored as
        ''' Nothing; it also keeps columns that have no property.
        ''' </summary>
        Public Property Items As Dictionary(Of String, Object)
        Public Property EntityAccSystemSalesItemModifierMappingID As Long?
        Public Property ExportEntityID As Long
        Public Property AccSystemID As Long
        Public Property SalesItemID As Long
        Public Property AccountName As String
        Public Property AccountNumber As String
        Public Property AccountNameAdditional As String
        Public Property AccountNumberAdditional As String
        Public Property ModifierSalesItemId As Long
        Public Property ModifierSalesItemCode As String
        Public Property ModifierSalesItemDesc As String
        Public Property CombinedModifierSalesItemId As String
        Public Property CombinedModifierSalesItemCode As String
        Public Property CombinedModifierSalesItemDesc As String

        Public Sub New()
            ' OrdinalIgnoreCase lets Load find a column such as ExportEntityID whatever case the
            ' query used for its name.
            Items = New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            Me.New()
            ' Copies every column of the current row; a name seen twice keeps the later value,
            ' because the indexer overwrites.
            For i As Integer = 0 To reader.FieldCount - 1
                ' DBNull becomes Nothing here so that Value treats a null column like a missing
                ' one.
                Items(reader.GetName(i)) = If(reader.IsDBNull(i), Nothing, reader.GetValue(i))
            Next
            Load()
        End Sub

        ''' <summary>A new mapping from another row's values.</summary>
        Public Sub New(ByVal items As Dictionary(Of String, Object))
            ' Copies the given dictionary, so later changes to it do not reach this mapping; keys
            ' that differ only by case make this copy throw.
            Me.Items = New Dictionary(Of String, Object)(items, StringComparer.OrdinalIgnoreCase)
            Load()
        End Sub

        Private Sub Load()
            ' The id stays Nothing when the column is absent or null, unlike the Long properties
            ' below, which fall back to 0.
            If Items.ContainsKey("EntityAccSystemSalesItemModifierMappingID") AndAlso Items("EntityAccSystemSalesItemModifierMappingID") IsNot Nothing Then
                EntityAccSystemSalesItemModifierMappingID = CLng(Items("EntityAccSystemSalesItemModifierMappingID"))
            End If
            ExportEntityID = CLng(Value("ExportEntityID", 0L))
            AccSystemID = CLng(Value("AccSystemID", 0L))
            SalesItemID = CLng(Value("SalesItemID", 0L))
            ' CStr of Nothing is Nothing, so a missing string stays Nothing rather than becoming
            ' empty.
            AccountName = CStr(Value("AccountName", Nothing))
            AccountNumber = CStr(Value("AccountNumber", Nothing))
            AccountNameAdditional = CStr(Value("AccountNameAdditional", Nothing))
            AccountNumberAdditional = CStr(Value("AccountNumberAdditional", Nothing))
            ModifierSalesItemId = CLng(Value("ModifierSalesItemId", 0L))
            ModifierSalesItemCode = CStr(Value("ModifierSalesItemCode", Nothing))
            ModifierSalesItemDesc = CStr(Value("ModifierSalesItemDesc", Nothing))
            ' Combined values start as this row's own modifier: a ModifierSalesItemId of 57 gives
            ' "57", and a missing one gives "0".
            CombinedModifierSalesItemId = ModifierSalesItemId.ToString()
            CombinedModifierSalesItemCode = ModifierSalesItemCode
            CombinedModifierSalesItemDesc = ModifierSalesItemDesc
        End Sub

        ''' <summary>
        ''' Returns the stored value unless the key is absent or holds Nothing; in those cases it
        ''' returns the default.
        ''' </summary>
        Private Function Value(ByVal name As String, ByVal defaultValue As Object) As Object
            Dim result As Object = Nothing
            If Items.TryGetValue(name, result) AndAlso result IsNot Nothing Then Return result
            Return defaultValue
        End Function

    End Class

End Namespace
