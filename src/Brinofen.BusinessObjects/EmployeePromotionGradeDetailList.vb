Namespace Global.Brinofen.BusinessObjects

    Public Class EmployeePromotionGradeDetailList
        Inherits List(Of EmployeePromotionGradeDetail)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Builds one detail per row, calling Read first each time; the reader is not closed here
        ''' and stays the caller's.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New EmployeePromotionGradeDetail(reader))
            End While
        End Sub

    End Class

End Namespace
