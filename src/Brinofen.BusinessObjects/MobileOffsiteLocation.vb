Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' An offsite location: its name, Active flag, owning EntityId and store name, and an address
    ''' in three lines plus city, county, state and zip.
    ''' </summary>
    <Serializable()>
    Public Class MobileOffsiteLocation

        Public Property Active As Boolean
        Public Property LocationName As String
        Public Property StoreName As String
        Public Property Address1 As String
        Public Property Address2 As String
        Public Property Address3 As String
        Public Property City As String
        Public Property County As String
        Public Property State As String
        Public Property Zip As String
        Public Property EntityId As Long

    End Class

End Namespace
