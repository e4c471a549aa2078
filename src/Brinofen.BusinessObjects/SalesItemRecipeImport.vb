Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A sales item's imported recipe: its item and class lines, and a hash of them to skip unchanged recipes.</summary>
    Public Class SalesItemRecipeImport

        ''' <summary>
        ''' The recipe header record. RecordNumber and ItemID read through to it on every access, so
        ''' they always show its current values.
        ''' </summary>
        Private ReadOnly _record As RecipeImport

        ''' <summary>
        ''' Stored exactly as the caller passes it. Nothing in this class computes or compares it.
        ''' </summary>
        Public Property RecordHash As String
        ''' <summary>
        ''' Starts as an empty list so that the constructor can AddRange into it straight away.
        ''' </summary>
        Public Property RecipeItems As New List(Of RecipeItemImport)
        Public Property RecipeClasses As New List(Of RecipeClassImport)

        Public ReadOnly Property RecordNumber As Integer
            Get
                Return _record.RecordNumber
            End Get
        End Property

        Public ReadOnly Property ItemID As Long?
            Get
                Return _record.ItemID
            End Get
        End Property

        ''' <summary>
        ''' Turns each item dictionary into a RecipeItemImport and each class dictionary into a
        ''' RecipeClassImport, keeping their order. AddRange enumerates the Select at once, and a
        ''' Nothing list makes Select throw ArgumentNullException.
        ''' </summary>
        Public Sub New(ByVal record As RecipeImport, ByVal recordHash As String, ByVal items As List(Of Dictionary(Of String, Object)), ByVal classes As List(Of Dictionary(Of String, Object)))
            _record = record
            Me.RecordHash = recordHash
            RecipeItems.AddRange(items.Select(Function(x) New RecipeItemImport(x)))
            RecipeClasses.AddRange(classes.Select(Function(x) New RecipeClassImport(x)))
        End Sub

    End Class

    ''' <summary>A recipe line: a quantity of something in a recipe unit, with its waste, for a zone and service type.</summary>
    Public MustInherit Class RecipeLineImport

        Public Property Description As String
        ''' <summary>
        ''' Quantity and WastePercentage are kept as text, and nothing in these classes parses them.
        ''' </summary>
        Public Property Quantity As String
        Public Property RecipeUOM As String
        ''' <summary>
        ''' The base constructor does not fill InventoryUnit, so it stays Nothing until something
        ''' assigns it.
        ''' </summary>
        Public Property InventoryUnit As String
        Public Property Classification As String
        Public Property WastePercentage As String
        Public Property ZoneID As Integer?
        Public Property ServiceTypeID As Integer?

        ''' <summary>
        ''' Reads the fields shared by item and class lines. ZoneID and ServiceTypeID come through
        ''' ComboItemImport.IntValue and are nullable.
        ''' </summary>
        Protected Sub New(ByVal values As Dictionary(Of String, Object))
            Description = Text(values, "Description")
            Quantity = Text(values, "Quantity")
            RecipeUOM = Text(values, "RecipeUOM")
            Classification = Text(values, "Classification")
            WastePercentage = Text(values, "WastePercentage")
            ZoneID = ComboItemImport.IntValue(values, "ZoneID")
            ServiceTypeID = ComboItemImport.IntValue(values, "ServiceTypeID")
        End Sub

        ''' <summary>
        ''' Returns Nothing when the key is missing or its value is Nothing, and otherwise returns
        ''' the value's ToString. For example, a boxed Decimal 1.5 becomes "1.5", or "1,5" where the
        ''' current culture uses a decimal comma.
        ''' </summary>
        Protected Shared Function Text(ByVal values As Dictionary(Of String, Object), ByVal name As String) As String
            Dim value As Object = Nothing
            values.TryGetValue(name, value)
            Return If(value Is Nothing, Nothing, value.ToString())
        End Function

    End Class

    Public Class RecipeItemImport
        Inherits RecipeLineImport

        Public Property ItemCode As String
        ''' <summary>
        ''' Not read from the dictionary, so it is Nothing after construction.
        ''' </summary>
        Public Property ItemID As Long?

        Public Sub New(ByVal values As Dictionary(Of String, Object))
            MyBase.New(values)
            ItemCode = Text(values, "ItemCode")
        End Sub

    End Class

    Public Class RecipeClassImport
        Inherits RecipeLineImport

        Public Property ClassCode As String
        ''' <summary>
        ''' Like ItemID on item lines, this is not read from the dictionary and is Nothing after
        ''' construction.
        ''' </summary>
        Public Property ClassID As Long?
        Public Property PerformVarianceAnalysis As String

        Public Sub New(ByVal values As Dictionary(Of String, Object))
            MyBase.New(values)
            ClassCode = Text(values, "ClassCode")
            PerformVarianceAnalysis = Text(values, "PerformVarianceAnalysis")
        End Sub

    End Class

End Namespace
