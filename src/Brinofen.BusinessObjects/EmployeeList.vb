Namespace Global.Brinofen.BusinessObjects

    Public Class EmployeeList
        Inherits List(Of Employee)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Calls Read before building each Employee, so every remaining row becomes one item; an
        ''' empty result gives an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New Employee(reader))
            End While
        End Sub

    End Class

End Namespace
