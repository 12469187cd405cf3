''' <summary>
''' Writes the model batch file through KPfile in a fixed section order: options, materials,
''' sections, loads, layout, allowables, then seismic Gs, and finally the de-duplicated log. Layout
''' interleaves each element line with the data-type lines attached to its nodes through WriteData.
''' The ReArrangeNode flag selects original or renumbered node numbers in the layout, data and
''' allowables sections alike.
''' </summary>
Public Class _ST_WriteFile
    Public Function write() As Boolean
        Try
            'Write Options
            WriteOptions()

            'Write Materials
            WriteMaterials()

            'Write Sections
            WriteSections()

            'Write Loads
            WriteLoads()

            'Write Layout
            WriteLayout()

            'Write Allowables
            WriteAllowables()

            'Write Seismic Gs
            WriteSeismic()

        Catch ex As Exception
            General.ShowError("Unable to Write model batch file. Conversion Failed.")
            ' Returning here skips WriteLogFile, so log entries gathered before the failure are
            ' not written.
            Return False
        End Try

        'Write Log files
        WriteLogFile()
        Return True
    End Function

    Private Sub WriteOptions()
        'Write Options data
        KPoptions.Write()
    End Sub

    Private Sub WriteSeismic()
        ' SeismicGs is a comma list whose fields 1 to 3 are written; field 0 is skipped. For
        ' example "A,0.1,0.2,0.3" writes "0.1,0.2,0.3", while fewer than four fields writes
        ' nothing, not even the header.
        If SeismicGs = "" Then Exit Sub
        Dim Strarr() As String = SeismicGs.Split(","c)
        If Strarr.Length < 4 Then Exit Sub
        'get the seismic Gs of X, Y, Z directions.
        KPfile.Write("SEISMIC")
        KPfile.Write(Strarr(1) & "," & Strarr(2) & "," & Strarr(3))
    End Sub

    Private Sub WriteAllowables()
        Dim i As Integer
        Dim Num As Integer
        'Write allowables
        KPfile.Write("ALLOWABLES")
        ' The loop starts at 1, so LNodes(0) is never written, and only entries of type AL produce
        ' a line.
        For i = 1 To LNodes.GetUpperBound(0)
            'Write Value for Field
            Num = LNodes(i).Node
            If ReArrangeNode Then
                Num = LNodes(i).NewNode
            End If
            If LNodes(i).Type = "AL" Then
                KPfile.Write(Num & "," & LNodes(i).FX & "," & LNodes(i).FY & "," & LNodes(i).FZ & "," & LNodes(i).MX & "," & LNodes(i).MY & "," & LNodes(i).MZ)
            End If
        Next
    End Sub

    Private Sub WriteMaterials()
        Dim i As Integer
        'Write Materials 
        KPfile.Write("MATERIAL")
        ' Materials occupy slots 1 to NumMat, and each one receives its own index when written.
        For i = 1 To NumMat
            KPMaterial(i).Write(i)
        Next i
    End Sub

    Private Sub WriteSections()
        Dim i As Integer
        'Write Sections
        KPfile.Write("PIPE")
        For i = 1 To NumSect
            KPSection(i).Write()
        Next

    End Sub

    Private Sub WriteLoads()
        Dim i As Integer
        'Write Loads
        KPfile.Write("LOADS")
        For i = 1 To TotalLoads
            KPLoads(i).Write()
        Next i
    End Sub

    ''' <summary>
    ''' Writes each data-type entry whose end node, original or renumbered, equals NodeNum. ElPro is
    ''' set after writing so an entry is not written twice across the from-node and to-node calls.
    ''' Branch entries are written only when WriBranSif is True, and a skipped branch entry keeps
    ''' ElPro False so a later call can still write it.
    ''' </summary>
    Private Sub WriteData(ByVal NodeNum As Integer, ByVal WriBranSif As Boolean)
        Dim i As Integer
        Dim DtNode As Integer
        'check for numdtypes > 0
        If numDtypes > 0 Then
            For i = 1 To KPData.GetUpperBound(0)
                'convert node to kpdata(i).pEtype.ToEnd
                If ReArrangeNode = False Then
                    DtNode = KPData(i).pEtype.ToEnd
                Else
                    DtNode = KPData(i).pEtype.newNode
                End If
                'check for node=tonode & element is not deleted or it is a not prohibited element 
                If NodeNum = DtNode And Not KPData(i).Deleted And Not KPData(i).ElPro Then
                    If IsBranch(KPData(i)) Then
                        If WriBranSif = False Then Continue For
                    End If
                    KPData(i).pEtype.write(NodeNum)
                    KPData(i).ElPro = True
                End If
            Next
        End If
    End Sub

    Private Sub WriteLayout()
        Dim WritNum As Integer
        'Write Layout of 
        KPfile.Write("LAYOUT")
        'check for hydro test & write the details
        If HydroFlag = True Then
            KPfile.Write("H,CHSG=" & HydroSpGravity & ",HPRES=" & HydroPress)
        End If
        'get option & write master element
        Dim i As Integer
        For i = 1 To KPElem.GetUpperBound(0)
            If KPElem(i).Deleted Then Continue For
            ' For an element flagged DefFromNode, an F line with the coordinates of node ixf comes
            ' before the element line. The data types at that node, branch ones included, are
            ' written right after it.
            If KPElem(i).DefFromNode Then
                'if fromnode excess value.
                Dim j As Integer = KPElem(i).ixf
                Dim X As Double = Decode_Node(Nodes(j).x)
                Dim Y As Double = Decode_Node(Nodes(j).y)
                Dim Z As Double = Decode_Node(Nodes(j).z)
                If ReArrangeNode = False Then
                    WritNum = KPElem(i).From_Node
                Else
                    WritNum = KPElem(i).NewNode
                End If
                KPfile.Write("F" & WritNum & ",X" & X & ",Y" & Y & ",Z" & Z)
                WriteData(WritNum, True)

            End If
            If ReArrangeNode = False Then
                WritNum = KPElem(i).pEtype.ToEnd
            Else
                WritNum = KPElem(i).pEtype.NewNode
            End If
            ' The element line is followed by the data at its to-node, with branch entries
            ' excluded.
            KPElem(i).pEtype.write(WritNum)
            WriteData(WritNum, False)

        Next
    End Sub

    Public Sub WriteLogFile()
        'write log file data
        Dim TotalLogs As Integer
        Dim NewLogArr(0) As String
        ' An upper bound of 0 means only slot 0 exists, so a success message is added to give the
        ' log some content.
        If LogArr.GetUpperBound(0) = 0 Then
            AppendLogArr("All Details from Plant Design Software is transfered Sucessfully to CAEPIPE.")
        End If
        ' Sorting puts equal messages next to each other. Each earlier copy is set to Nothing, so
        ' only the last copy of a run survives; for example A,A,B becomes Nothing,A,B.
        Array.Sort(LogArr)
        'check for whether log values are matching
        For i As Integer = 1 To LogArr.GetUpperBound(0)
            If LogArr(i - 1) = LogArr(i) Then
                LogArr.SetValue(Nothing, i - 1)
            End If
        Next

        'get total logs not equal to nothing
        For i As Integer = 0 To LogArr.GetUpperBound(0)
            ' With strings, = Nothing also matches empty strings, so blank entries are dropped as
            ' well. NewLogArr is filled from slot 1, which matches WriteLog starting at 1.
            If Not LogArr(i) = Nothing Then
                TotalLogs = TotalLogs + 1
                ReDim Preserve NewLogArr(TotalLogs)
                NewLogArr(TotalLogs) = LogArr(i)
            End If
        Next
        'write log array value
        WriteLog(NewLogArr)
    End Sub

    Public Sub WriteLog(ByVal LogArray() As String)
        ' FreeFile supplies an unused file number, which is kept in Logindex so the same file can
        ' be opened, written and closed.
        Logindex = FreeFile()
        LogFile.FileName = LogFilename
        LogFile.OpenFileforWriting(Logindex)
        For i As Integer = 1 To LogArray.GetUpperBound(0)
            LogFile.WriteLogFile(LogArray(i))
        Next
        LogFile.CloseFile(Logindex)
    End Sub

End Class
