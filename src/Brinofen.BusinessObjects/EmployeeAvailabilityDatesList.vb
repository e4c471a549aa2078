' Holds employee availability dates read from a data reader, one entry per record.
Namespace Global.Brinofen.BusinessObjects

    Public Class EmployeeAvailabilityDatesList
        Inherits List(Of EmployeeAvailabilityDates)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' Reads until the reader is exhausted, each entry built from the current record.
            While reader.Read()
                Add(New EmployeeAvailabilityDates(reader))
            End While
        End Sub

    End Class

End Namespace
