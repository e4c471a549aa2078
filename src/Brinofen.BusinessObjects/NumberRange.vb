Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class NumberRange

        Public Property NumberRangeID As Long
        Public Property NumberRangeTypeID As Long
        Public Property Description As String
        Public Property NumberRangePrefix As String
        ''' <summary>
        ''' The limits are Strings while CurrentValue is a Decimal, so compare them as numbers: as
        ''' text, "900" is greater than "1000".
        ''' </summary>
        Public Property LowerLimit As String
        Public Property UpperLimit As String
        Public Property CurrentValue As Decimal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the current row only, by column name; the caller must call Read first.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            NumberRangeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "NumberRangeID", Nothing)
            NumberRangeTypeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "NumberRangeTypeID", Nothing)
            Description = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Description", Nothing)
            NumberRangePrefix = MxDataUtility.TryGetValueFromReader(Of String)(reader, "NumberRangePrefix", Nothing)
            LowerLimit = MxDataUtility.TryGetValueFromReader(Of String)(reader, "LowerLimit", Nothing)
            UpperLimit = MxDataUtility.TryGetValueFromReader(Of String)(reader, "UpperLimit", Nothing)
            CurrentValue = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "CurrentValue", Nothing)
        End Sub

    End Class

End Namespace
