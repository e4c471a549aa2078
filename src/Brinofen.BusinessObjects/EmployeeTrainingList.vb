Namespace Global.Brinofen.BusinessObjects

    Public Class EmployeeTrainingList
        Inherits List(Of EmployeeTraining)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Loops until Read returns False, building one EmployeeTraining per row; no rows means an
        ''' empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New EmployeeTraining(reader))
            End While
        End Sub

    End Class

End Namespace
