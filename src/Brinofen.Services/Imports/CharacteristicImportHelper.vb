Imports Brinofen.BusinessObjects
Imports Brinofen.Services.BaseSystem.Characteristics

''' <summary>Resolves the name/value pairs of the characteristic imports to characteristic value IDs.</summary>
Friend Class CharacteristicImportHelper
    ''' <summary>The ID of each pair's value; errors gets a line for each characteristic or value that does not exist.</summary>
    Friend Shared Function CharacteristicValueIDs(ByVal pairs As IEnumerable(Of KeyValuePair(Of String, String)), ByVal errors As List(Of String)) As List(Of Integer)
        ' Matched ids are collected in the order of the pairs. A failing pair adds an error and no
        ' id, so the list can be shorter than the input.
        Dim ids As New List(Of Integer)
        For Each pair As KeyValuePair(Of String, String) In pairs
            ' The name lookup gives zero or less when no characteristic has that name.
            Dim characteristicID As Long = CharacteristicService.GetCharacteristicIdByName(pair.Key)
            If characteristicID <= 0 Then
                errors.Add(String.Format("Characteristic '{0}' does not exist", pair.Key))
                ' Skips the value lookup, since there is no characteristic to read values from.
                Continue For
            End If
            ' Loads all values of the characteristic and takes the first whose text equals the
            ' pair's value, ignoring case, so "red" matches "Red". The id is narrowed with CInt,
            ' and a DBNull value text makes CStr throw.
            Dim value As DataRow = CharacteristicService.GetCharacteristicValues(CInt(characteristicID), Nothing).Rows.Cast(Of DataRow)().FirstOrDefault(Function(r) String.Equals(CStr(r("CharacteristicValue")), pair.Value, StringComparison.OrdinalIgnoreCase))
            If value Is Nothing Then
                errors.Add(String.Format("'{0}' is not a value of characteristic '{1}'", pair.Value, pair.Key))
            Else
                ' The value row's own id is what is returned, not the characteristic's id.
                ids.Add(CInt(value("CharacteristicValueID")))
            End If
        Next
        ' Callers learn of failures from errors, not from the result, which is empty when nothing
        ' matched.
        Return ids
    End Function

    ''' <summary>The sales item record's HierarchicalLevel1..7 and Attribute1..6 pairs, blank names left out.</summary>
    Friend Shared Function Pairs(ByVal record As SalesItemCharacteristicImport) As List(Of KeyValuePair(Of String, String))
        With record
            ' Seven hierarchy levels come first, then six attributes, keeping that order in the
            ' result.
            Dim all As New List(Of KeyValuePair(Of String, String)) From {
                New KeyValuePair(Of String, String)(.HierarchicalLevel1Name, .HierarchicalLevel1Value), New KeyValuePair(Of String, String)(.HierarchicalLevel2Name, .HierarchicalLevel2Value),
                New KeyValuePair(Of String, String)(.HierarchicalLevel3Name, .HierarchicalLevel3Value), New KeyValuePair(Of String, String)(.HierarchicalLevel4Name, .HierarchicalLevel4Value),
                New KeyValuePair(Of String, String)(.HierarchicalLevel5Name, .HierarchicalLevel5Value), New KeyValuePair(Of String, String)(.HierarchicalLevel6Name, .HierarchicalLevel6Value),
                New KeyValuePair(Of String, String)(.HierarchicalLevel7Name, .HierarchicalLevel7Value), New KeyValuePair(Of String, String)(.Attribute1Name, .Attribute1Value),
                New KeyValuePair(Of String, String)(.Attribute2Name, .Attribute2Value), New KeyValuePair(Of String, String)(.Attribute3Name, .Attribute3Value),
                New KeyValuePair(Of String, String)(.Attribute4Name, .Attribute4Value), New KeyValuePair(Of String, String)(.Attribute5Name, .Attribute5Value),
                New KeyValuePair(Of String, String)(.Attribute6Name, .Attribute6Value)}
            ' Only a blank name removes a pair. A named pair with an empty value is kept and will
            ' match only an empty characteristic value.
            Return all.Where(Function(p) Not String.IsNullOrEmpty(p.Key)).ToList()
        End With
    End Function
End Class
