' Stand-in for the analysis program (CheckStress.exe, CAEPIPE3D.exe and HotClash.exe, laid into
' an install folder under those names), which cannot be had here. Given a model batch file, it
' writes the model (.mod, a copy of the .mbf) and the results (.res, one line naming the model)
' beside it and exits.
Imports System.IO

Module Analysis
    Function Main(ByVal Args As String()) As Integer
        If Args.Length < 1 OrElse Not File.Exists(Args(0)) Then
            Console.Error.WriteLine("usage: " & AppDomain.CurrentDomain.FriendlyName & " model.mbf")
            Return 2
        End If
        File.Copy(Args(0), Path.ChangeExtension(Args(0), ".mod"), True)
        File.WriteAllText(Path.ChangeExtension(Args(0), ".res"), "Results of " & Path.GetFileNameWithoutExtension(Args(0)) & ": the analysis stand-in computes none." & Environment.NewLine)
        Console.WriteLine("analysed " & Args(0))
        Return 0
    End Function
End Module
