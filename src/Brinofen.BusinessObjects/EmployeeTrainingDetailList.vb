Namespace Global.Brinofen.BusinessObjects

    Public Class EmployeeTrainingDetailList
        Inherits List(Of EmployeeTrainingDetail)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Calls Read before each EmployeeTrainingDetail is built, so every row from the reader's
        ''' position onward becomes one item.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New EmployeeTrainingDetail(reader))
            End While
        End Sub

    End Class

End Namespace
