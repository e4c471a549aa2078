Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.BaseSystem.Polling.iPOS

    Public Class Product

        ''' <summary>
        ''' SalesItemID is the only Long key here; ProductKey, DepartmentKey and ProductGroupKey are
        ''' Strings, so those keys are compared as text.
        ''' </summary>
        Public Property SalesItemID As Long
        Public Property ProductKey As String
        Public Property ProductName As String
        Public Property ProductCode As String
        Public Property Abbreviation As String
        Public Property DepartmentKey As String
        Public Property ProductGroupKey As String
        ''' <summary>
        ''' Active, GenerateProductKey, IsStyle and IsProduct are separate Booleans; nothing in this
        ''' class keeps IsStyle and IsProduct from both being True or both False.
        ''' </summary>
        Public Property Active As Boolean
        Public Property Child As String
        Public Property Target As String
        ''' <summary>
        ''' Quantities, prices, rates and unit amounts use Decimal, so values such as 0.1 are held
        ''' exactly rather than rounded as a Double would.
        ''' </summary>
        Public Property Qty As Decimal
        Public Property Price As Decimal
        Public Property Cost As Decimal
        Public Property TaxRate As Decimal
        Public Property Variable As String
        Public Property Percentage As Decimal
        ''' <summary>
        ''' DisplayOrder and AutoOrder are Integers; the class does not order or validate them.
        ''' </summary>
        Public Property DisplayOrder As Integer
        Public Property Barcode As String
        Public Property Script As String
        Public Property Tooltip As String
        Public Property BaseUnits As String
        Public Property Amount As Decimal
        Public Property CountFactor As Decimal
        Public Property CountUnits As String
        Public Property Yield As Decimal
        Public Property BuildTo As Decimal
        Public Property AutoOrder As Integer
        Public Property GenerateProductKey As Boolean
        Public Property IsStyle As Boolean
        Public Property IsProduct As Boolean

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads thirty columns by name from the reader's current row, one per property, so the
        ''' caller must already have called Read, and the call order does not matter.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ' Each call passes Nothing as the third argument, which VB converts to the default of
            ' the type argument: 0 for Long, Integer and Decimal, False for Boolean and a null
            ' reference for String.
            SalesItemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "SalesItemID", Nothing)
            ProductKey = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ProductKey", Nothing)
            ProductName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ProductName", Nothing)
            ProductCode = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ProductCode", Nothing)
            Abbreviation = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Abbreviation", Nothing)
            DepartmentKey = MxDataUtility.TryGetValueFromReader(Of String)(reader, "DepartmentKey", Nothing)
            ProductGroupKey = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ProductGroupKey", Nothing)
            ' Every Boolean column, Active included, gets False as the third argument, the same
            ' value an unset Boolean property already has.
            Active = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "Active", Nothing)
            Child = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Child", Nothing)
            Target = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Target", Nothing)
            Qty = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Qty", Nothing)
            Price = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Price", Nothing)
            Cost = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Cost", Nothing)
            TaxRate = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "TaxRate", Nothing)
            ' Variable and Script are Strings copied as they are; this constructor does not parse
            ' or run them.
            Variable = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Variable", Nothing)
            Percentage = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Percentage", Nothing)
            DisplayOrder = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "DisplayOrder", Nothing)
            Barcode = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Barcode", Nothing)
            Script = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Script", Nothing)
            Tooltip = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Tooltip", Nothing)
            BaseUnits = MxDataUtility.TryGetValueFromReader(Of String)(reader, "BaseUnits", Nothing)
            Amount = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Amount", Nothing)
            CountFactor = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "CountFactor", Nothing)
            CountUnits = MxDataUtility.TryGetValueFromReader(Of String)(reader, "CountUnits", Nothing)
            Yield = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Yield", Nothing)
            BuildTo = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "BuildTo", Nothing)
            AutoOrder = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "AutoOrder", Nothing)
            ' GenerateProductKey is read like any other column; this constructor does not generate
            ' a ProductKey itself.
            GenerateProductKey = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "GenerateProductKey", Nothing)
            IsStyle = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "IsStyle", Nothing)
            ' IsProduct is the last column read; adding a property means adding its read here too,
            ' or it keeps its default.
            IsProduct = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "IsProduct", Nothing)
        End Sub

    End Class

End Namespace
