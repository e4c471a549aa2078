Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One imported row of characteristics for a sales item. It holds the item's code, ID and
    ''' description, then seven hierarchical levels and six attributes, each stored as a pair of
    ''' name and value strings.
    ''' </summary>
    Public Class SalesItemCharacteristicImport
        Inherits ImportRecordBase

        Public Property SalesItemCode As String
        ''' <summary>
        ''' The only field that is not text. It is read with Field(Of Long), so converting the
        ''' dictionary value is left to the base class.
        ''' </summary>
        Public Property SalesItemID As Long
        Public Property SalesItemDescription As String
        ''' <summary>
        ''' Level pairs run from 1 to 7 and are stored side by side without any checks. A Value may
        ''' therefore be set while its Name is Nothing, or the other way round.
        ''' </summary>
        Public Property HierarchicalLevel1Name As String
        Public Property HierarchicalLevel1Value As String
        Public Property HierarchicalLevel2Name As String
        Public Property HierarchicalLevel2Value As String
        Public Property HierarchicalLevel3Name As String
        Public Property HierarchicalLevel3Value As String
        Public Property HierarchicalLevel4Name As String
        Public Property HierarchicalLevel4Value As String
        Public Property HierarchicalLevel5Name As String
        Public Property HierarchicalLevel5Value As String
        Public Property HierarchicalLevel6Name As String
        Public Property HierarchicalLevel6Value As String
        Public Property HierarchicalLevel7Name As String
        Public Property HierarchicalLevel7Value As String
        ''' <summary>
        ''' Attribute pairs run from 1 to 6, one fewer than the level pairs. As with the levels,
        ''' both halves of each pair are read independently.
        ''' </summary>
        Public Property Attribute1Name As String
        Public Property Attribute1Value As String
        Public Property Attribute2Name As String
        Public Property Attribute2Value As String
        Public Property Attribute3Name As String
        Public Property Attribute3Value As String
        Public Property Attribute4Name As String
        Public Property Attribute4Value As String
        Public Property Attribute5Name As String
        Public Property Attribute5Value As String
        Public Property Attribute6Name As String
        Public Property Attribute6Value As String

        ''' <summary>
        ''' Calls the base constructor first, as the language requires, then reads all 29 properties
        ''' from keys spelled exactly like the property names. Adding a pair means adding both a
        ''' property and a matching Field line.
        ''' </summary>
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            SalesItemCode = Field(Of String)("SalesItemCode")
            SalesItemID = Field(Of Long)("SalesItemID")
            SalesItemDescription = Field(Of String)("SalesItemDescription")
            HierarchicalLevel1Name = Field(Of String)("HierarchicalLevel1Name")
            HierarchicalLevel1Value = Field(Of String)("HierarchicalLevel1Value")
            HierarchicalLevel2Name = Field(Of String)("HierarchicalLevel2Name")
            HierarchicalLevel2Value = Field(Of String)("HierarchicalLevel2Value")
            HierarchicalLevel3Name = Field(Of String)("HierarchicalLevel3Name")
            HierarchicalLevel3Value = Field(Of String)("HierarchicalLevel3Value")
            HierarchicalLevel4Name = Field(Of String)("HierarchicalLevel4Name")
            HierarchicalLevel4Value = Field(Of String)("HierarchicalLevel4Value")
            HierarchicalLevel5Name = Field(Of String)("HierarchicalLevel5Name")
            HierarchicalLevel5Value = Field(Of String)("HierarchicalLevel5Value")
            HierarchicalLevel6Name = Field(Of String)("HierarchicalLevel6Name")
            HierarchicalLevel6Value = Field(Of String)("HierarchicalLevel6Value")
            HierarchicalLevel7Name = Field(Of String)("HierarchicalLevel7Name")
            HierarchicalLevel7Value = Field(Of String)("HierarchicalLevel7Value")
            Attribute1Name = Field(Of String)("Attribute1Name")
            Attribute1Value = Field(Of String)("Attribute1Value")
            Attribute2Name = Field(Of String)("Attribute2Name")
            Attribute2Value = Field(Of String)("Attribute2Value")
            Attribute3Name = Field(Of String)("Attribute3Name")
            Attribute3Value = Field(Of String)("Attribute3Value")
            Attribute4Name = Field(Of String)("Attribute4Name")
            Attribute4Value = Field(Of String)("Attribute4Value")
            Attribute5Name = Field(Of String)("Attribute5Name")
            Attribute5Value = Field(Of String)("Attribute5Value")
            Attribute6Name = Field(Of String)("Attribute6Name")
            Attribute6Value = Field(Of String)("Attribute6Value")
        End Sub

    End Class

End Namespace
