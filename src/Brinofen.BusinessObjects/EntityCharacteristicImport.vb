Namespace Global.Brinofen.BusinessObjects

    Public Class EntityCharacteristicImport
        Inherits ImportRecordBase

        Public Property StoreNumber As String
        ''' <summary>
        ''' The constructor does not set it, so it stays 0 until filled in.
        ''' </summary>
        Public Property EntityID As Long
        ''' <summary>The characteristic name/value pairs of the record: HierarchicalLevel1..6 then Attribute1..6, blank names left out.</summary>
        Public Property Characteristics As New List(Of KeyValuePair(Of String, String))
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            StoreNumber = Field(Of String)("StoreNumber")
            ' For example, a HierarchicalLevel2Name of Region with a HierarchicalLevel2Value of
            ' North adds the pair (Region, North).
            For Each prefix As String In {"HierarchicalLevel1", "HierarchicalLevel2", "HierarchicalLevel3", "HierarchicalLevel4", "HierarchicalLevel5", "HierarchicalLevel6", "Attribute1", "Attribute2", "Attribute3", "Attribute4", "Attribute5", "Attribute6"}
                Dim name As String = Field(Of String)(prefix & "Name")
                ' String.IsNullOrEmpty skips only null and empty names, so a name made of spaces
                ' is still added; the value is never checked, and duplicate names are all kept.
                If Not String.IsNullOrEmpty(name) Then Characteristics.Add(New KeyValuePair(Of String, String)(name, Field(Of String)(prefix & "Value")))
            Next
        End Sub

    End Class

End Namespace
