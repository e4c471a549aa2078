Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class ComboRecognition

        Public Property ComboMappingID As Long
        Public Property ComboPartDescription As String
        Public Property ComboPartPLU As String
        Public Property ComboRecognitionID As Long
        ''' <summary>
        ''' Held as a Decimal, so a combo part's quantity need not be a whole number.
        ''' </summary>
        Public Property Quantity As Decimal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads all five properties from the current row's columns of the same names, one
        ''' ReadField call each. The empty constructor is for callers that set the properties
        ''' themselves.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord)
            ComboMappingID = ReadField(record, "ComboMappingID")
            ComboPartDescription = ReadField(record, "ComboPartDescription")
            ComboPartPLU = ReadField(record, "ComboPartPLU")
            ComboRecognitionID = ReadField(record, "ComboRecognitionID")
            Quantity = ReadField(record, "Quantity")
        End Sub
    End Class

End Namespace
