''' <summary>
''' J2: a neutral file translated into a model batch file and its log.
''' </summary>
Public Class TranslateTests
    <Fact>
    Public Sub AllComponentTypesAreTranslated()
        Start()
        Dim Mbf As String = Choose("all-components.n").Replace("\", "/")
        Dim Shown As List(Of String) = Dialogs(Sub() Assert.True(Transfer()))
        Console.WriteLine(String.Join(vbLf, Shown))
        Console.WriteLine(File.ReadAllText(Mbf))
        Console.WriteLine(File.ReadAllText(Path.ChangeExtension(Mbf, ".log")))
    End Sub
End Class
