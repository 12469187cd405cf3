' Stand-in for PCF2PDN.exe, the converter from piping component files (PCF) to the neutral file,
' which cannot be had here. It converts plain PCF files: the header's units (UNITS-BORE,
' UNITS-CO-ORDS, UNITS-WEIGHT) and PIPELINE-REFERENCE, and the components PIPE, ELBOW, FLANGE,
' VALVE, TEE and SUPPORT; other components are skipped. Every PCF of the list goes into the one
' neutral file, equal points become one node, and the load takes the specific gravity given.
' Usage: PCF2PDN <list file of PCF paths> <neutral file> <specific gravity>
Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO

Module PCF2PDN
    Private ReadOnly Invariant As CultureInfo = CultureInfo.InvariantCulture
    Private ReadOnly Nodes As New Dictionary(Of String, Integer)
    Private ReadOnly NodeLines As New List(Of String)
    Private ReadOnly Elements As New List(Of String)
    ''' <summary>
    ''' The neutral file's units follow the first PCF's bore: millimetres or inches.
    ''' </summary>
    Private Metric As Boolean? = Nothing
    Private Project As String = ""

    ''' <summary>
    ''' One component of a PCF while it is read: its keyword and its attribute lines.
    ''' </summary>
    Private Class Component
        Public Type As String
        Public Points As New Dictionary(Of String, List(Of Double()))
        Public Weight As Double
        Public Name As String = "REST"
    End Class

    Function Main(ByVal Args As String()) As Integer
        If Args.Length < 3 Then
            Console.Error.WriteLine("usage: PCF2PDN list-file neutral-file specific-gravity")
            Return 2
        End If
        Dim SpGravity As Double = Double.Parse(Args(2), Invariant)
        Dim FileNumber As Integer = 0
        For Each PcfPath As String In File.ReadAllLines(Args(0))
            If PcfPath.Trim = "" Then Continue For
            FileNumber += 1
            ReadPcf(PcfPath.Trim, FileNumber)
        Next
        If Elements.Count = 0 Then
            Console.Error.WriteLine("No PIPE, ELBOW, FLANGE, VALVE, TEE or SUPPORT in the PCF files; nothing written.")
            Return 1
        End If
        Dim M As String = If(Metric.Value, "M", "")
        Dim Output As New List(Of String) From {"Project : " & Project, "Converted from PCF", "UNITS," & If(Metric.Value, "MM,KG", "IN,LB"), "CODE,1,B31.3,2004"}
        For Each Line As String In Elements.Concat(NodeLines)
            Output.Add(Line.Replace("{P}", M & "PROP").Replace("{N}", M & "NODE"))
        Next
        Output.Add(M & "LOAD,L1,,1,0,0," & SpGravity.ToString(Invariant))
        Output.Add(M & "LOAD,L1,,3,0,0")
        File.WriteAllLines(Args(1), Output)
        Return 0
    End Function

    Private Sub ReadPcf(ByVal PcfPath As String, ByVal FileNumber As Integer)
        Dim BoreFactor, CoordFactor, WeightFactor As Double
        Dim BoreInInches, CoordsInInches, WeightInPounds As Boolean
        Dim Current As Component = Nothing
        Dim Count As Integer = 0
        For Each Line As String In File.ReadAllLines(PcfPath).Concat({"END-OF-FILE"})
            If Line.Trim = "" Then Continue For
            Dim Words As String() = Line.Trim.Split({" "c, vbTab(0)}, StringSplitOptions.RemoveEmptyEntries)
            If Not Char.IsWhiteSpace(Line(0)) Then
                If Current IsNot Nothing Then
                    Count += 1
                    Write(Current, FileNumber & "-" & Count, BoreFactor, CoordFactor, WeightFactor)
                    Current = Nothing
                End If
                Dim Value As String = If(Words.Length > 1, Words(1).ToUpper, "")
                Select Case Words(0).ToUpper
                    Case "UNITS-BORE"
                        BoreInInches = Value.StartsWith("INCH")
                        If Metric Is Nothing Then Metric = Not BoreInInches
                    Case "UNITS-CO-ORDS"
                        CoordsInInches = Value.StartsWith("INCH")
                    Case "UNITS-WEIGHT"
                        WeightInPounds = Value.StartsWith("LB")
                    Case "PIPELINE-REFERENCE"
                        If Project = "" Then Project = Line.Trim.Substring(Words(0).Length).Trim
                    Case "PIPE", "ELBOW", "FLANGE", "VALVE", "TEE", "SUPPORT"
                        If Metric Is Nothing Then Metric = True
                        BoreFactor = Factor(BoreInInches, Metric.Value)
                        CoordFactor = Factor(CoordsInInches, Metric.Value)
                        WeightFactor = If(WeightInPounds = Metric.Value, If(Metric.Value, 0.45359237, 1 / 0.45359237), 1)
                        Current = New Component With {.Type = Words(0).ToUpper}
                End Select
            ElseIf Current IsNot Nothing Then
                Select Case Words(0).ToUpper
                    Case "END-POINT", "CENTRE-POINT", "BRANCH1-POINT", "CO-ORDS"
                        If Not Current.Points.ContainsKey(Words(0).ToUpper) Then Current.Points(Words(0).ToUpper) = New List(Of Double())
                        Current.Points(Words(0).ToUpper).Add(Words.Skip(1).Select(Function(W) Double.Parse(W, Invariant)).ToArray())
                    Case "WEIGHT"
                        Current.Weight = Double.Parse(Words(1), Invariant)
                    Case "NAME"
                        Current.Name = Words(1).ToUpper
                End Select
            End If
        Next
    End Sub

    ''' <summary>
    ''' The factor from a length in inches (or millimetres) to the neutral file's unit.
    ''' </summary>
    Private Function Factor(ByVal InInches As Boolean, ByVal Metric As Boolean) As Double
        If InInches = Metric Then Return If(Metric, 25.4, 1 / 25.4)
        Return 1
    End Function

    Private Sub Write(ByVal Part As Component, ByVal Id As String, ByVal BoreFactor As Double, ByVal CoordFactor As Double, ByVal WeightFactor As Double)
        Dim Ends As List(Of Double()) = Nothing
        Part.Points.TryGetValue("END-POINT", Ends)
        If Part.Type = "SUPPORT" Then
            If Not Part.Points.ContainsKey("CO-ORDS") Then Return
            Elements.Add("HA," & Id & ",PCF,0,B31.3," & Node(Part.Points("CO-ORDS")(0), CoordFactor) & ",0," & Part.Name)
            Return
        End If
        If Ends Is Nothing OrElse Ends.Count < 2 Then Return
        Dim Code As String = Nothing
        Dim Extra As String = Nothing
        Dim Connections As New List(Of Integer) From {Node(Ends(0), CoordFactor), Node(Ends(1), CoordFactor)}
        Dim Bores As New List(Of Double) From {Ends(0)(3), Ends(1)(3)}
        Select Case Part.Type
            Case "PIPE" : Code = "PI"
            Case "FLANGE" : Code = "FL"
            Case "VALVE" : Code = "VA"
            Case "ELBOW"
                If Not Part.Points.ContainsKey("CENTRE-POINT") Then Return
                Code = "EL"
                Dim Centre As Double() = Part.Points("CENTRE-POINT")(0)
                Connections.Add(Node(Centre, CoordFactor))
                ' The bend turns by Angle; each end lies Tangent from the centre point.
                Dim Leg1 As Double() = {Ends(0)(0) - Centre(0), Ends(0)(1) - Centre(1), Ends(0)(2) - Centre(2)}
                Dim Leg2 As Double() = {Ends(1)(0) - Centre(0), Ends(1)(1) - Centre(1), Ends(1)(2) - Centre(2)}
                Dim Tangent As Double = Math.Sqrt(Leg1.Sum(Function(C) C * C))
                Dim Cosine As Double = Enumerable.Range(0, 3).Sum(Function(k) Leg1(k) * Leg2(k)) / Tangent / Math.Sqrt(Leg2.Sum(Function(C) C * C))
                Dim Angle As Double = Math.PI - Math.Acos(Math.Max(-1, Math.Min(1, Cosine)))
                Extra = "{P}," & Id & ",PCF,2," & Math.Round(Tangent * CoordFactor / Math.Tan(Angle / 2), 1).ToString(Invariant) & "," & Math.Round(Angle * 180 / Math.PI, 1).ToString(Invariant) & ",0,0"
            Case "TEE"
                If Not Part.Points.ContainsKey("CENTRE-POINT") Or Not Part.Points.ContainsKey("BRANCH1-POINT") Then Return
                Code = "TW"
                Dim Branch As Double() = Part.Points("BRANCH1-POINT")(0)
                Connections.Add(Node(Branch, CoordFactor))
                Connections.Add(Node(Part.Points("CENTRE-POINT")(0), CoordFactor))
                Bores.Add(Branch(3))
        End Select
        Dim Weight As String = (Part.Weight * WeightFactor).ToString(Invariant)
        Elements.Add(Code & "," & Id & ",PCF,0,B31.3," & String.Join(",", Connections))
        Elements.Add("{P}," & Id & ",PCF,1,," & Weight & "," & Weight & ",1.0,0," & Code & ",0")
        If Extra IsNot Nothing Then Elements.Add(Extra)
        For k As Integer = 0 To Bores.Count - 1
            Elements.Add("{P}," & Id & ",PCF," & (k + 3) & "," & Math.Round(Bores(k) * BoreFactor, 2).ToString(Invariant) & ",,BW,,,L1")
        Next
    End Sub

    ''' <summary>
    ''' The node at a point (x, y, z), numbered 10, 20, ... in the order the points are met.
    ''' </summary>
    Private Function Node(ByVal Point As Double(), ByVal CoordFactor As Double) As Integer
        Dim Coordinates As String = String.Join(",", Point.Take(3).Select(Function(C) Math.Round(C * CoordFactor, 1).ToString(Invariant)))
        Dim Number As Integer
        If Not Nodes.TryGetValue(Coordinates, Number) Then
            Number = (Nodes.Count + 1) * 10
            Nodes(Coordinates) = Number
            NodeLines.Add("{N}," & Number & "," & Coordinates & ",8")
        End If
        Return Number
    End Function
End Module
