Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' An imported unit conversion: a from unit and a to unit, each with a name and a description,
    ''' plus the rate between them.
    ''' </summary>
    Public Class UnitsofMeasureImport
        Inherits ImportRecordBase

        Public Property FromUnitName As String
        Public Property FromUnitDescription As String
        Public Property ToUnitName As String
        Public Property ToUnitDescription As String
        Public Property ConversionRate As Decimal

        ''' <summary>
        ''' The base takes the values first, and each property is then read by its own key. The rate
        ''' is a Decimal, like UOMConversion.fConversionRate.
        ''' </summary>
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            FromUnitName = Field(Of String)("FromUnitName")
            FromUnitDescription = Field(Of String)("FromUnitDescription")
            ToUnitName = Field(Of String)("ToUnitName")
            ToUnitDescription = Field(Of String)("ToUnitDescription")
            ConversionRate = Field(Of Decimal)("ConversionRate")
        End Sub

    End Class

End Namespace
