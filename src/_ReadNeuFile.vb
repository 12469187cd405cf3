''' <summary>
''' Reads a neutral file line by line and fills shared program state with piping elements, units,
''' loads, node coordinates and other sections. Read drives the loop and ReadLine fetches the next
''' usable line. When the line's first field is a known keyword, ReadLine switches the current
''' section and, for element keywords, appends a new element. Read then sends the line to the
''' handler for the current section, so lines without a keyword are treated as continuation lines of
''' the last section. State is shared through module-level values such as LineBuf, Linenumber, the
''' element, load and node arrays and their counters. After the loop, ValidNeuFile requires at least
''' one element, load and node.
''' </summary>
Public Class _ReadNeuFile
    Dim ReadingNeuFile, Identifier, ComponentID As String
    Public Function Read() As Boolean
        Try
            ' The read starts in the comment section, so any lines before the first keyword are
            ' kept as comments.
            ReadingNeuFile = "COMMENT"

            Do While Not EOF(Findex)
                ' ReadLine may change ReadingNeuFile and allocate an element before the Select
                ' below acts on the same line.
                ReadLine()
                ' Only short lines were left at the end of the file.
                If LineBuf.Length <= 1 Then Exit Do

                ' For element sections, the keyword line and its continuation lines all go to the
                ' element allocated last, at index NumElements.
                Select Case ReadingNeuFile

                    Case "PI"
                        ' The element's own Read returns False on bad data, and that False ends
                        ' the whole read.
                        If Not General.element(NumElements).pEtype.Read(LineBuf) Then Return False
                    Case "EL"
                        If Not General.element(NumElements).pEtype.Read(LineBuf) Then Return False
                    Case "FL"
                        If Not General.element(NumElements).pEtype.Read(LineBuf) Then Return False
                    Case "RD"
                        If Not General.element(NumElements).pEtype.Read(LineBuf) Then Return False
                    Case "ER"
                        If Not General.element(NumElements).pEtype.Read(LineBuf) Then Return False
                    Case "VA"
                        If Not General.element(NumElements).pEtype.Read(LineBuf) Then Return False
                    Case "TW"
                        If Not General.element(NumElements).pEtype.Read(LineBuf) Then Return False
                    Case "3W"
                        If Not General.element(NumElements).pEtype.Read(LineBuf) Then Return False
                    Case "4W"
                        If Not General.element(NumElements).pEtype.Read(LineBuf) Then Return False
                    Case "CR"
                        If Not General.element(NumElements).pEtype.Read(LineBuf) Then Return False
                    Case "TO"
                        If Not General.element(NumElements).pEtype.Read(LineBuf) Then Return False
                    Case "RB"
                        If Not General.element(NumElements).pEtype.Read(LineBuf) Then Return False
                    Case "BL"
                        If Not General.element(NumElements).pEtype.Read(LineBuf) Then Return False
                    Case "HA"
                        ' Support lines are passed on in the same way, but the result of their
                        ' Read is not checked here.
                        General.element(NumElements).pEtype.Read(LineBuf)
                    Case "COMMENT"
                        ReadComment()
                    Case "UNITS"
                        If Not ReadUnit() Then Return False

                    Case "VENDOR"
                        ' The vendor line is stored as a comment first, so ValidateLicense sees it
                        ' together with the comments read so far.
                        ReadComment()

                        If Not ValidateLicense() Then
                            ShowError("Not a valid " + PrName + " Neutral file")
                            Return False
                        End If
                    Case "MLOAD"
                        ReadLoad()

                    Case "CODE"
                        ReadCode()
                    Case "SEISMIC"
                        ReadSeismic()
                    Case "MNODE"
                        If Not ReadNodeCoord() Then Return False

                    Case "LNOD"


                        If Not ReadLNOD() Then Return False

                    Case "MHYDRO"
                        ReadHydroInfo()

                End Select

            Loop
            ' This runs only after the loop reaches end of file or a short trailing line.
            If Not ValidNeuFile() Then Return False
        Catch ex As Exception
            ' Any exception from a handler ends up here, and the message includes the current line
            ' number and line text.
            Dim erMsg As String = "Error in neutral file " & Mainform.txtPDNeuFile.Text & ". Linenumber =  " & Linenumber & "." & vbCrLf & LineBuf & vbCrLf
            ' Inside a Catch block, Err.Number is set from the caught exception. Number 9 comes
            ' from an index past the end of the split fields, and 13 comes from a failed type
            ' conversion.
            Select Case Err.Number
                Case 9
                    ShowError(erMsg + "Number of Fields available in the above Line < The Required Fields.")
                Case 13
                    ShowError(erMsg + "Invalid Data Type. Expected = 'Real' Available = 'String'")
                Case Else
                    ShowError(erMsg + "Check the Neutral file and Proceed.")

            End Select

            Return False
        End Try

        Return True

    End Function

    Private Sub ReadLine()
        ' Lines of zero or one character are skipped until a longer line or end of file is found,
        ' and each line read counts toward Linenumber.
        Do
            LineBuf = NeutralFile.Read()
            Linenumber += 1
        Loop While Not LineBuf.Length > 1 And Not EOF(Findex)
        'Check for Basic Data First

        Dim Fields As String() = LineBuf.Split(",")
        ' The first comma-separated field is the keyword. A line with no comma yields the whole
        ' line as that field.
        Identifier = Fields(0).Trim()

        ' A TU line starts a pipe element, just as PI does.
        If UCase(Identifier.Trim) = "TU" Then Identifier = "PI" 'Optionally handling the TU Element Start of Neutral File.

        ' Only the keywords below change the section. Any other first field leaves ReadingNeuFile
        ' unchanged, so the line goes to the current section.
        Select Case UCase(Identifier.Trim)

            Case "PI"
                ReadingNeuFile = "PI"
                AllocateElement("PI")
            Case "EL"
                ReadingNeuFile = "EL"
                AllocateElement("EL")
            Case "FL"
                ReadingNeuFile = "FL"
                AllocateElement("FL")
            Case "RD"
                ReadingNeuFile = "RD"
                AllocateElement("RD")
            Case "ER"
                ReadingNeuFile = "ER"
                AllocateElement("ER")
            Case "VA"
                ReadingNeuFile = "VA"
                AllocateElement("VA")
            Case "TW"
                ReadingNeuFile = "TW"
                AllocateElement("TW")
            Case "3W"
                ReadingNeuFile = "3W"
                AllocateElement("3W")
            Case "4W"
                ReadingNeuFile = "4W"
                AllocateElement("4W")
            Case "CR"
                ReadingNeuFile = "CR"
                AllocateElement("CR")
            Case "TO"
                ReadingNeuFile = "TO"
                AllocateElement("TO")
            Case "RB"
                ReadingNeuFile = "RB"
                AllocateElement("RB")
            Case "BL"
                ReadingNeuFile = "BL"
                AllocateElement("BL")
            Case "HA"
                ReadingNeuFile = "HA"
                AllocateElement("HA")
            Case "UNITS"
                ReadingNeuFile = "UNITS"
                'Read Unit Field
            Case "VENDOR"
                ReadingNeuFile = "VENDOR"
                'Get The Vendor Information
            Case "MLOAD"
                ReadingNeuFile = "MLOAD"
            ' LOAD and MLOAD lines share one section. LSET lines are not a section keyword, so
            ' they stay in that section and reach ReadLoad.
            Case "LOAD"
                ReadingNeuFile = "MLOAD"

            Case "CODE"
                ReadingNeuFile = "CODE"

            Case "SEISMIC"
                ReadingNeuFile = "SEISMIC"


            Case "MNODE", "NODE"
                ReadingNeuFile = "MNODE"
                'Read Node related co-ordinates
            Case "MHYDRO"
                ReadingNeuFile = "MHYDRO"
                'Read Hydro Information
            Case "MLNOD", "LNOD"
                ReadingNeuFile = "LNOD"

        End Select
        ' The first PROP or MPROP keyword seen is recorded once. This check is case-sensitive,
        ' unlike the Select above.
        If PropUnitIdent = "" Then
            If Identifier = "PROP" Or Identifier = "MPROP" Then PropUnitIdent = Identifier
        End If

    End Sub
    ''' <summary>
    ''' The counter is raised first, and the array is then grown so the new element sits at index
    ''' NumElements. It gets an element-type object matching its code.
    ''' </summary>
    Private Sub AllocateElement(ByVal Etype As String)
        NumElements += 1
        ReDim Preserve element(NumElements)
        element(NumElements) = New _Element
        Select Case Etype
            Case "PI"
                element(NumElements).pEtype = New _Pipe
                element(NumElements).Etype = "PI"
            Case "EL"
                element(NumElements).pEtype = New _Elbow
                element(NumElements).Etype = "EL"
            Case "FL"
                element(NumElements).pEtype = New _Flange
                element(NumElements).Etype = "FL"
            Case "RD"
                element(NumElements).pEtype = New _Reducer_Concentric
                element(NumElements).Etype = "RD"
            Case "ER"
                element(NumElements).pEtype = New _Reducer_Eccentric
                element(NumElements).Etype = "ER"
            Case "VA"
                element(NumElements).pEtype = New _Valve
                element(NumElements).Etype = "VA"
            Case "TW"
                element(NumElements).pEtype = New _Tee
                element(NumElements).Etype = "TW"
            Case "3W"
                element(NumElements).pEtype = New _Valve_3Way
                element(NumElements).Etype = "3W"

            Case "4W"
                element(NumElements).pEtype = New _Valve_4Way
                element(NumElements).Etype = "4W"
            Case "CR"
                element(NumElements).pEtype = New _Cross
                element(NumElements).Etype = "CR"
            Case "TO"
                element(NumElements).pEtype = New _Olet
                element(NumElements).Etype = "TO"

            Case "RB"
                element(NumElements).pEtype = New _RigidElement
                element(NumElements).Etype = "RB"

            Case "BL"
                element(NumElements).pEtype = New _Bellow
                element(NumElements).Etype = "BL"
            Case "HA"
                element(NumElements).pEtype = New _Support
                element(NumElements).Etype = "HA"
        End Select
    End Sub
    Private Sub ReadComment()
        ' The array is grown to hold index numcomment before the line is stored, and the counter
        ' then points at the next free slot.
        ReDim Preserve commentsArr((numcomment))
        ' Comments are kept lowercased and trimmed, which is the form ValidateLicense matches
        ' against.
        commentsArr(numcomment) = LineBuf.ToLower.Trim
        numcomment += 1
    End Sub
    Private Function ReadUnit() As Boolean
        Dim Fields As String() = LineBuf.Split(",")
        ' Only the UNITS keyword line sets units. Continuation lines in this section pass through
        ' and return True.
        If Fields(0).Trim() = "UNITS" Then
            ' Field 1 sets the bore unit and field 2 the weight unit, but only when the value is
            ' recognised. A line with fewer than three fields throws and is reported by Read.
            If Fields(1).Trim() = "IN" Or Fields(1).Trim() = "MM" Then BoreUnits = Fields(1).Trim()
            If Fields(2).Trim() = "KG" Or Fields(2).Trim() = "LB" Then WeightUnits = Fields(2).Trim()
            ' An optional fourth field can also set the weight unit. For "UNITS, MM, N, LB", field
            ' 2 is ignored and WeightUnits becomes LB.
            If Fields.Length > 3 Then
                If Fields(3).Trim() = "KG" Or Fields(3).Trim() = "LB" Then WeightUnits = Fields(3).Trim()
            End If

            ' A unit still empty here was never set by this or an earlier UNITS line.
            If BoreUnits = "" Or WeightUnits = "" Then
                ShowError("Improper Bore or Weight Units. Check the Neutral File." & vbCrLf & "Linenumber =  " & Linenumber & ". Line = " & LineBuf)
                Return False
            End If

        End If
        Return True
    End Function

    Private Sub ReadLoad()
        Dim Fields() As String = LineBuf.Split(",")
        Select Case Fields(0).Trim
            Case "MLOAD", "LOAD", "LSET"
                If LoadUnitIdent = "" Then LoadUnitIdent = Fields(0)
                ' Consecutive load lines with the same reference in field 1 are added to one
                ' _Loads object. For example, "LOAD, 1, ..." followed by "LSET, 1, ..." fills one
                ' object, while a later "LOAD, 2, ..." starts a new one.
                If LoadRef <> Fields(1) Then  'Execute if the Loadref is different from the previous load ref
                    LoadRef = Fields(1)
                    numloads += 1
                    ReDim Preserve Loads(numloads)
                    Loads(numloads) = New _Loads
                End If
                Loads(numloads).Read(LineBuf)
            ' Lines with any other first field in this section are ignored.
            Case Else
        End Select
    End Sub
    Private Sub ReadCode()
        Dim Fields() As String = LineBuf.Split(",")
        ' The match is exact and untrimmed. The whole split line is kept as the piping code
        ' fields.
        Select Case Fields(0)
            Case "CODE"
                pipingCodeArr = Fields
        End Select
    End Sub
    Private Sub ReadSeismic()
        Dim Fields() As String = LineBuf.Split(",")
        ' The keyword is matched without regard to case, and the raw line is stored.
        Select Case Fields(0).ToUpper
            Case "SEISMIC"
                SeismicGs = LineBuf
        End Select
    End Sub
    Private Function ReadNodeCoord() As Boolean
        ' Node Co-ordinates
        Dim Fields() As String = LineBuf.Split(",")
        Select Case Fields(0).Trim
            Case "MNODE", "NODE"
                ' Field 1 is the node number. It is accepted from 0 to 99999.
                Dim id As Integer = Decode_Integer(Fields(1))
                If id < 0 Or Not id < 100000 Then
                    ShowError("Invalid Node = " & id & ". " & "Node number should be <= 99999.")
                    Return False
                End If
                ' Nodes is indexed directly by node number and grows only when the number is
                ' beyond its current upper bound. Gaps between numbers remain as empty slots.
                If Nodes.GetUpperBound(0) < id Then ReDim Preserve Nodes(id)
                ' The node object is created and read before the duplicate check below.
                Nodes(id) = New _Nodes
                Nodes(id).read(LineBuf)
                'Node Error Check
                If Array.IndexOf(NodesArr, id) > 0 Then
                    ShowError("Node number " & id & " is defined twice in the Neutral file. Check the neutral file and proceed.")
                    Return False
                Else
                    'Valid Id Add it to the Arr
                    numnodes += 1
                    ReDim Preserve NodesArr(numnodes)
                    NodesArr(numnodes) = id

                End If
                ' The first node keyword used, MNODE or NODE, is recorded once.
                If NodeUnitIdent = "" Then NodeUnitIdent = Fields(0).Trim()
        End Select
        Return True
    End Function

    Private Function ReadLNOD() As Boolean
        'TEMPORARILY HANDLED THE LOADS USECASE AS LNOD
        Dim Fields() As String = LineBuf.Split(",")
        Select Case Fields(0).Trim
            Case "LNOD", "MLNOD"
                ' LNOD entries are stored in reading order by a running counter, not by a number
                ' taken from the line.
                numlnod += 1
                If LNodes.GetUpperBound(0) < numlnod Then ReDim Preserve LNodes(numlnod)
                LNodes(numlnod) = New _LNodes
                LNodes(numlnod).read(LineBuf)

        End Select
        Return True
    End Function

    Private Sub ReadHydroInfo()
        HydroFlag = True
        Dim Fields() As String = LineBuf.Split(",")
        ' Fields 1 and 2 hold the pressure and specific gravity. A line with fewer fields throws
        ' and is reported by Read.
        HydroPress = Fields(1)
        HydroSpGravity = Fields(2)
    End Sub

    Function ValidNeuFile() As Boolean
        ' Each of the three counters must be nonzero, and the first one found to be zero decides
        ' the error shown.
        If NumElements = 0 Then
            ShowError("Wrong Plant Design Neutral File. No Piping Elements available to Read...")
            Return False
        End If
        If numloads = 0 Then
            ShowError("Wrong Plant Design Neutral File. No Load available to Read...")
            Return False
        End If
        If numnodes = 0 Then
            ShowError("Wrong Plant Design Neutral File. No Node coordinates available to Read...")
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Checks the stored lowercased comments against the vendor and keyword strings required for
    ''' the current pcode. It returns True immediately when IsCaepipe3D() is true.
    ''' </summary>
    Private Function ValidateLicense()
        If IsCaepipe3D() Then Return True
        Dim i As Byte
        If pcode = 1001 Then
            ' This needs one of the two exact vendor lines among the comments, plus any comment
            ' containing one of the keywords below.
            If Array.IndexOf(commentsArr, "vendor, calvazo technologies pvt ltd.,") = -1 And Array.IndexOf(commentsArr, "vendor, daltato companies") = -1 Then Return False
            For i = 0 To commentsArr.GetUpperBound(0)
                If commentsArr(i).IndexOf("aveva") <> -1 Then Return True
                If commentsArr(i).IndexOf("pdms") <> -1 Then Return True
            Next i
            Return False
        ElseIf pcode = 1003 Then
            If Array.IndexOf(commentsArr, "vendor, calvazo technologies pvt ltd") = -1 And Array.IndexOf(commentsArr, "vendor, daltato companies") = -1 Then Return False
            For i = 0 To commentsArr.GetUpperBound(0)
                If commentsArr(i).IndexOf("elomatic cadmatic") <> -1 Then Return True
            Next i
            Return False
        ElseIf pcode = 1004 Then
            If Array.IndexOf(commentsArr, "vendor, calvazo technologies pvt ltd") = -1 And Array.IndexOf(commentsArr, "vendor, daltato companies") = -1 Then Return False
            For i = 0 To commentsArr.GetUpperBound(0)
                If commentsArr(i).IndexOf("aveva's tribon") <> -1 Then Return True
            Next i
            Return False
        ElseIf pcode = 1002 Then
            ' This branch returns False when both vendor lines are present. Otherwise it looks for
            ' a comment containing its keyword.
            If Array.IndexOf(commentsArr, "vendor, calvazo technologies pvt ltd") <> -1 And Array.IndexOf(commentsArr, "vendor, daltato companies") <> -1 Then Return False
            For i = 0 To commentsArr.GetUpperBound(0)
                If commentsArr(i).IndexOf("pdsstr") <> -1 Then Return True
            Next i
            Return False
        Else
            ' Any other pcode value passes without a comment check.
            Return True
        End If

    End Function


End Class
