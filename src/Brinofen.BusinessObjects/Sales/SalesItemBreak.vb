Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.Sales

    Public Class SalesItemBreak

        Public Property SalesItemBreakTypeID As Long
        Public Property SalesItemID As Long
        ''' <summary>
        ''' Ten fixed quantity slots, all Decimal; the constructor fills Quantity1 to Quantity10
        ''' from columns of the same names.
        ''' </summary>
        Public Property Quantity1 As Decimal
        Public Property Quantity2 As Decimal
        Public Property Quantity3 As Decimal
        Public Property Quantity4 As Decimal
        Public Property Quantity5 As Decimal
        Public Property Quantity6 As Decimal
        Public Property Quantity7 As Decimal
        Public Property Quantity8 As Decimal
        Public Property Quantity9 As Decimal
        Public Property Quantity10 As Decimal

        ''' <summary>
        ''' Leaves both IDs and all ten quantities at 0.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Unlike the other reader-based classes here, reads through
        ''' MxDataUtility.TryGetValueFromReader; the Nothing passed as the last argument is, for
        ''' Long and Decimal, the value 0. It reads only the current record and never calls Read.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            SalesItemBreakTypeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "SalesItemBreakTypeID", Nothing)
            SalesItemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "SalesItemID", Nothing)
            ' Each slot maps to the column with its own number, so Quantity3 comes only from
            ' column Quantity3.
            Quantity1 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Quantity1", Nothing)
            Quantity2 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Quantity2", Nothing)
            Quantity3 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Quantity3", Nothing)
            Quantity4 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Quantity4", Nothing)
            Quantity5 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Quantity5", Nothing)
            Quantity6 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Quantity6", Nothing)
            Quantity7 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Quantity7", Nothing)
            Quantity8 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Quantity8", Nothing)
            Quantity9 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Quantity9", Nothing)
            Quantity10 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Quantity10", Nothing)
        End Sub

    End Class

End Namespace
