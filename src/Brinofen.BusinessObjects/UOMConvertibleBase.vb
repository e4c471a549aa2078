Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' An object whose quantities are stored in a base unit and shown in a display unit;
    ''' UOMConvertibleService sets ConversionRate (base to display) before calling the conversions.
    ''' </summary>
    Public MustInherit Class UOMConvertibleBase

        Public Property UnitsToDisplay As Integer
        Public Overridable Property BaseUnit As String
        Public Overridable Property DisplayUnit As String
        Public Property ConversionRate As Double = 1

        Public Overridable Function CanBeConverted() As Boolean
            Return Not String.IsNullOrEmpty(BaseUnit) AndAlso Not String.IsNullOrEmpty(DisplayUnit)
        End Function

        Public MustOverride Sub ConvertToDisplayUnits()
        Public MustOverride Sub ConvertToBaseUnits()

    End Class

End Namespace
