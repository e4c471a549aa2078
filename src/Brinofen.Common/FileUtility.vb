Namespace Global.Brinofen.Common

    Public Class FileUtility

        ''' <summary>Fills the time tokens of a file name from the current time: &lt;yyyy&gt;&lt;mm&gt;&lt;dd&gt;_&lt;hh&gt;&lt;min&gt;&lt;ss&gt; gives e.g. 20261215_013005.</summary>
        Public Shared Function ResolveFileNameTimeStamp(ByVal fileName As String) As String
            Dim now As DateTime = DateTime.Now
            Return fileName.Replace("<yyyy>", now.ToString("yyyy")).Replace("<mm>", now.ToString("MM")).Replace("<dd>", now.ToString("dd")) _
                .Replace("<hh>", now.ToString("HH")).Replace("<min>", now.ToString("mm")).Replace("<ss>", now.ToString("ss"))
        End Function

    End Class

End Namespace
