Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A parameter of an export's query: its name, what it carries and, from that, its SQL type.</summary>
    Public Class XSLTExportTaskParameter

        Public Property Name As String
        Public Property [Type] As ParameterType
        Public Property Value As Object

        ''' <summary>
        ''' Derived from Type on every read, never from Value: the five date kinds map to DateTime,
        ''' entityId and LongKey to BigInt, and intKey to Int, while any other kind falls to
        ''' NVarChar. So a parameter with Type = LongKey reports BigInt even while Value holds a
        ''' string.
        ''' </summary>
        Public ReadOnly Property DataType As SqlDbType
            Get
                Select Case [Type]
                    Case ParameterType.StartingDate, ParameterType.EndingDate, ParameterType.exportDate, ParameterType.exportStartDate, ParameterType.exportEndDate
                        Return SqlDbType.DateTime
                    Case ParameterType.entityId, ParameterType.LongKey
                        Return SqlDbType.BigInt
                    Case ParameterType.intKey
                        Return SqlDbType.Int
                    Case Else
                        Return SqlDbType.NVarChar
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Value is left Nothing until a caller sets it.
        ''' </summary>
        Public Sub New(ByVal name As String, ByVal type As ParameterType)
            Me.Name = name
            Me.Type = type
        End Sub

    End Class

End Namespace
