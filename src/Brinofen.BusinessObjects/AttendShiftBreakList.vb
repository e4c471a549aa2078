Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class AttendShiftBreakList
        Inherits List(Of AttendShiftBreak)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the reader to its end, adding one break per row in reader order. A result with no
        ''' rows leaves the list empty.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New AttendShiftBreak(reader))
            End While
        End Sub
    End Class

End Namespace
