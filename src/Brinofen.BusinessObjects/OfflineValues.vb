Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Carries one Decimal read from the FloatValue column of the reader's current row; the reader
    ''' constructor never calls Read itself.
    ''' </summary>
    Public Class OfflineValues

        Public Property FloatValue As Decimal

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            FloatValue = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "FloatValue", Nothing)
        End Sub

    End Class

End Namespace
