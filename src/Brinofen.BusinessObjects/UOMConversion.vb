Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class UOMConversion

        Public Property sFromUnit_cd As String
        Public Property sToUnit_cd As String
        Public Property fConversionRate As Decimal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' The fallback Nothing is 0 for the Decimal rate, so a caller dividing by fConversionRate
        ''' has to allow for 0. The rate is a Decimal here, while UOMConvertibleBase.ConversionRate
        ''' is a Double that defaults to 1.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            sFromUnit_cd = MxDataUtility.TryGetValueFromReader(Of String)(reader, "sFromUnit_cd", Nothing)
            sToUnit_cd = MxDataUtility.TryGetValueFromReader(Of String)(reader, "sToUnit_cd", Nothing)
            fConversionRate = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "fConversionRate", Nothing)
        End Sub

    End Class

End Namespace
