Namespace Global.Brinofen.BusinessObjects

    Public Class PeriodList
        Inherits List(Of Period)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Advances the reader through every row and wraps each as a Period, passing
        ''' includeLinkedObjectData through. The reader is not closed here.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New Period(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
