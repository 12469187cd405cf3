' Stand-in for Microsoft.VisualBasic.Compatibility.VB6.Support, the VB6 compatibility library,
' which is not to be had off Windows. Compiled into the exe on a non-Windows build.
Namespace Global.Microsoft.VisualBasic.Compatibility.VB6
    Public NotInheritable Class Support
        ''' <summary>
        ''' The folder of the running exe, without a trailing separator.
        ''' </summary>
        Public Shared Function GetPath() As String
            Return Global.System.IO.Path.GetDirectoryName(GetType(Support).Assembly.Location)
        End Function
    End Class
End Namespace
