Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One employee's shift figures for a fiscal year and period: fourteen Shift values, fourteen
    ''' Rate values and the shift type.
    ''' </summary>
    Public Class TransactionManagerShift

        ''' <summary>
        ''' The Rate and Shift properties are declared out of numeric order, which has no effect
        ''' because the reader constructor matches each one by column name.
        ''' </summary>
        Public Property Rate2 As Decimal
        Public Property Rate3 As Decimal
        Public Property Rate4 As Decimal
        Public Property Rate5 As Decimal
        Public Property Rate6 As Decimal
        Public Property Shift12 As Decimal
        Public Property Shift13 As Decimal
        Public Property Shift14 As Decimal
        Public Property Rate1 As Decimal
        Public Property Rate12 As Decimal
        Public Property Rate13 As Decimal
        Public Property Rate14 As Decimal
        Public Property Rate7 As Decimal
        Public Property Rate8 As Decimal
        Public Property Rate9 As Decimal
        Public Property Rate10 As Decimal
        Public Property Rate11 As Decimal
        ''' <summary>
        ''' PeriodNo, ShiftType and FiscalYear are Integers, while EntityID and EmployeeID are Long
        ''' ids.
        ''' </summary>
        Public Property PeriodNo As Integer
        Public Property ShiftType As Integer
        Public Property Shift1 As Decimal
        Public Property Shift2 As Decimal
        Public Property Shift3 As Decimal
        Public Property EntityID As Long
        Public Property EmployeeID As Long
        Public Property FiscalYear As Integer
        Public Property Shift8 As Decimal
        Public Property Shift9 As Decimal
        Public Property Shift10 As Decimal
        Public Property Shift11 As Decimal
        Public Property Shift4 As Decimal
        Public Property Shift5 As Decimal
        Public Property Shift6 As Decimal
        Public Property Shift7 As Decimal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads all 33 properties from the reader's current row without calling Read, so the
        ''' caller must position the reader first. Every Shift and Rate value is a Decimal with 0 as
        ''' its passed default. Nothing here relates a Shift value to the Rate with the same number
        ''' or computes anything from them.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ' Each line reads its own named column and does not depend on the others, so the
            ' query's columns can be reordered without changing this sequence.
            Rate2 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Rate2", Nothing)
            Rate3 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Rate3", Nothing)
            Rate4 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Rate4", Nothing)
            Rate5 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Rate5", Nothing)
            Rate6 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Rate6", Nothing)
            Shift12 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Shift12", Nothing)
            Shift13 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Shift13", Nothing)
            Shift14 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Shift14", Nothing)
            Rate1 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Rate1", Nothing)
            Rate12 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Rate12", Nothing)
            Rate13 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Rate13", Nothing)
            Rate14 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Rate14", Nothing)
            Rate7 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Rate7", Nothing)
            Rate8 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Rate8", Nothing)
            Rate9 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Rate9", Nothing)
            Rate10 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Rate10", Nothing)
            Rate11 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Rate11", Nothing)
            ' PeriodNo, ShiftType and FiscalYear fall back to 0 through the Nothing argument, so a
            ' 0 year or period after construction means either the column held 0 or the default
            ' was used.
            PeriodNo = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "PeriodNo", Nothing)
            ShiftType = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "ShiftType", Nothing)
            Shift1 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Shift1", Nothing)
            Shift2 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Shift2", Nothing)
            Shift3 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Shift3", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            EmployeeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EmployeeID", Nothing)
            FiscalYear = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "FiscalYear", Nothing)
            Shift8 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Shift8", Nothing)
            Shift9 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Shift9", Nothing)
            Shift10 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Shift10", Nothing)
            Shift11 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Shift11", Nothing)
            Shift4 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Shift4", Nothing)
            Shift5 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Shift5", Nothing)
            Shift6 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Shift6", Nothing)
            Shift7 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Shift7", Nothing)
        End Sub

    End Class

End Namespace
