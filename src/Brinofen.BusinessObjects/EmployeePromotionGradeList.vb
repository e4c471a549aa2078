Namespace Global.Brinofen.BusinessObjects

    Public Class EmployeePromotionGradeList
        Inherits List(Of EmployeePromotionGrade)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Loops until Read returns False, adding one grade per row; a reader with no rows yields
        ''' an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New EmployeePromotionGrade(reader))
            End While
        End Sub

    End Class

End Namespace
