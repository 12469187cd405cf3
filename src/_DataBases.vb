' Wraps three Microsoft Access databases reached through the Jet OLE DB provider: a material
' database, a support-type database and Codedb.mdb, which holds code mappings and names the
' section schedule table. Open first calls GetMDBname to read the material and section database
' names for DefaultCode, then builds the three paths and opens all connections. The lookup
' functions query those open connections, and Close ends them. Results also feed shared state:
' ShowCodes fills AllPDCodes and AllKPCodes, and GetMatProperties hands each row to KPProcess.
Imports System.Data.OleDb
Public Class _DataBases

    Public MaterialPath As String 'To store Material database path
    Public SupportPath As String     'To store Support database path
    Public SecPropPath As String        'To store Codedb.mdb database
    Public MatDBName As String         'material database name ex: B311
    Public SecDBName As String
    Private MaterialConnect As New OleDbConnection
    Private SupportConnect As New OleDbConnection
    Private SecPropConnect As New OleDbConnection
    ''' <summary>
    ''' Returns False and shows the message if any of the three opens throws; connections opened
    ''' before the failure stay open.
    ''' </summary>
    Public Function Open() As Boolean

        Dim MDB, SDB, CDB As String
        ' Must come before the paths are built because it sets MatDBName; it opens and closes
        ' SecPropConnect itself, which is then reopened below.
        Call GetMDBname()
        MDB = MaterialPath + "\" + MatDBName + ".mdb"
        SDB = SupportPath + "\" + "SupportType.mdb"
        CDB = SecPropPath + "\" + "Codedb.mdb"
        MaterialConnect.ConnectionString = "Provider = Microsoft.Jet.OLEDB.4.0;Data Source=" & MDB & ";Persist Security Info=True"
        SupportConnect.ConnectionString = "Provider = Microsoft.Jet.OLEDB.4.0;Data Source=" & SDB & ";Persist Security Info=True"
        SecPropConnect.ConnectionString = "Provider = Microsoft.Jet.OLEDB.4.0;Data Source=" & CDB & ";Persist Security Info=True"
        Try
            MaterialConnect.Open() : SupportConnect.Open() : SecPropConnect.Open()
        Catch ex As System.Exception
            ShowError(ex.Message) : Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Loads every PdCode/KPCode pair into the parallel arrays AllPDCodes (upper-cased) and
    ''' AllKPCodes, growing both by one slot per row so the same index pairs the same row. Needs
    ''' SecPropConnect closed on entry, since it resets the connection string and opens it.
    ''' </summary>
    Public Sub ShowCodes()
        Dim i As Byte
        Dim CDB As String
        CDB = SecPropPath + "\" + "Codedb.mdb"

        Dim Myreader As OleDbDataReader
        Dim Mycmd As New OleDbCommand

        SecPropConnect.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & CDB & ";Persist Security Info=True"

        Mycmd.Connection = SecPropConnect : Mycmd.CommandText = "Select PdCode,KPCode from Code"
        Try
            SecPropConnect.Open()
            Myreader = Mycmd.ExecuteReader()
            While Myreader.Read()
                ReDim Preserve AllPDCodes(i)
                ReDim Preserve AllKPCodes(i)
                AllPDCodes(i) = Myreader.GetValue(0).toupper
                AllKPCodes(i) = Myreader.GetValue(1)
                i += 1
            End While
        Catch ex As System.Exception
            ShowError(ex.Message)
            If Myreader IsNot Nothing Then Myreader.Close()
            SecPropConnect.Close()
        End Try
        If Myreader IsNot Nothing Then Myreader.Close()
        SecPropConnect.Close()
    End Sub

    ''' <summary>
    ''' Reads kpMat and Kpsect for the row whose KpCode equals DefaultCode (Nothing is sent as an
    ''' empty string); with several rows the last wins, and with none the names stay as they were.
    ''' The defaults B311 and STDsch are applied only inside the catch blocks, when a query throws
    ''' while the name is still empty.
    ''' </summary>
    Public Sub GetMDBname()
        Dim CDB As String
        CDB = SecPropPath + "\" + "Codedb.mdb"

        Dim Myreader As OleDbDataReader
        Dim Mycmd As New OleDbCommand
        SecPropConnect.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & CDB & ";Persist Security Info=True"
        Mycmd.Connection = SecPropConnect : Mycmd.CommandText = "Select kpMat,Kpsect from Code where KpCode = ?"
        Mycmd.Parameters.AddWithValue("?", If(DefaultCode, ""))
        Try
            SecPropConnect.Open() : Myreader = Mycmd.ExecuteReader()
            While Myreader.Read()
                MatDBName = Myreader.GetString(0)
            End While

        Catch ex As System.Exception
            If MatDBName = "" Then
                AppendLogArr("Material DB name is not specified in Codedb.mdb file. By default 'B311.mdb' DB is used to .")
                MatDBName = "B311"
            End If
        End Try
        If Myreader IsNot Nothing Then Myreader.Close()

        Try
            ' Reruns the same command on the still-open connection to read the second column
            ' separately.
            Myreader = Mycmd.ExecuteReader()
            While Myreader.Read()
                SecDBName = Myreader.GetString(1)
            End While

        Catch ex As System.Exception
            If SecDBName = "" Then
                AppendLogArr("Section schedule DB name is not specified in Codedb.mdb file. By default 'STDsch.mdb' DB is used to transfer.")
                SecDBName = "STDsch"
            End If
        End Try
        If Myreader IsNot Nothing Then Myreader.Close()
        SecPropConnect.Close()
    End Sub
    ''' <summary>
    ''' Returns eight strings: 0 density, 1 Nu, 2 joint factor, 3 material name, 4 material type, 5
    ''' tensile, 6 circ factor, 7 yield. Slots whose stored text is 'None' stay Nothing. LOAD units
    ''' read MaterialE, any other value MaterialS.
    ''' </summary>
    Public Function GetMaterialName(ByVal desc As String) As String()
        Dim MatProperties(7) As String
        Dim Mycmd As New OleDbCommand
        Mycmd.Connection = MaterialConnect
        If LoadUnitIdent = "LOAD" Then
            Mycmd.CommandText = "select Density,Nu,JointFactor,MaterialType,Tensile, CircFactor, Yield from MaterialE where MatName = ?"
        Else
            Mycmd.CommandText = "select Density,Nu,JointFactor,MaterialType,Tensile, CircFactor, Yield from MaterialS where MatName = ?"
        End If
        Mycmd.Parameters.AddWithValue("?", If(desc, ""))
        Dim MyReader As OleDbDataReader = Mycmd.ExecuteReader
        While MyReader.Read()
            MatProperties(0) = MyReader.GetString(0)
            MatProperties(1) = MyReader.GetString(1)
            MatProperties(2) = MyReader.GetString(2)
            MatProperties(4) = MyReader.GetString(3)
            If Not MyReader.GetString(4) = "None" Then MatProperties(5) = MyReader.GetString(4)
            If Not MyReader.GetString(5) = "None" Then MatProperties(6) = MyReader.GetString(5)
            If Not MyReader.GetString(6) = "None" Then MatProperties(7) = MyReader.GetString(6)
        End While
        MyReader.Close()
        ' Slot 3 echoes the requested name unless the fallback below replaces it with the default
        ' material's name.
        MatProperties(3) = desc
        ' An empty density (no matching row, or a blank density) switches to the row with Index 1
        ' and logs the substitution; e.g. a request for 'CS' with no match returns that row's
        ' values with its MatName in slot 3.
        If MatProperties(0) = "" Then
            Mycmd.Parameters.Clear()
            If LoadUnitIdent = "LOAD" Then
                Mycmd.CommandText = "select Density,Nu,JointFactor,MatName,MaterialType,Tensile, CircFactor, Yield from MaterialE where Index = " & 1
            Else
                Mycmd.CommandText = "select Density,Nu,JointFactor,MatName,MaterialType,Tensile, CircFactor, Yield from MaterialS where Index = " & 1
            End If

            MyReader = Mycmd.ExecuteReader
            While MyReader.Read()
                MatProperties(0) = MyReader.GetString(0)
                MatProperties(1) = MyReader.GetString(1)
                MatProperties(2) = MyReader.GetString(2)
                MatProperties(3) = MyReader.GetString(3)
                MatProperties(4) = MyReader.GetString(4)
                If Not MyReader.GetString(5) = "None" Then MatProperties(5) = MyReader.GetString(5)
                If Not MyReader.GetString(6) = "None" Then MatProperties(6) = MyReader.GetString(6)
                If Not MyReader.GetString(7) = "None" Then MatProperties(7) = MyReader.GetString(7)
            End While
            LogInx += 1
            ReDim Preserve LogArr(0 To LogInx)
            LogArr(LogInx) = "CAEPIPE Material corresponding to Plant Design Material '" & desc & "' is not available. Hence replaced with Default Material " & MatProperties(3) & "."
        End If
        MyReader.Close()
        Return MatProperties
    End Function

    ''' <summary>
    ''' Reads every row of the material's detail table (MDetailE for LOAD units, else MDetailS) into
    ''' one ten-slot array in column order and passes it to KPProcess.StoreMatProps per row. The
    ''' array is reused, so the returned array holds only the last row's values, or all Nothing when
    ''' none matched.
    ''' </summary>
    Public Function GetMatProperties(ByVal desc As String) As String()
        Dim MatProperties(9) As String

        Dim Mycmd As New OleDbCommand
        Mycmd.Connection = MaterialConnect
        If LoadUnitIdent = "LOAD" Then
            Mycmd.CommandText = "Select Temperature,E,Alpha,Allowable,Yield,Rupture,Design,Proof,fh,fCR from MDetailE where MatName = ?"
        Else
            Mycmd.CommandText = "Select Temperature,E,Alpha,Allowable,Yield,Rupture,Design,Proof,fh,fCR from MDetailS where MatName = ?"
        End If
        Mycmd.Parameters.AddWithValue("?", If(desc, ""))
        Dim MyReader As OleDbDataReader = Mycmd.ExecuteReader
        While MyReader.Read()
            MyReader.GetValues(MatProperties)
            KPProcess.StoreMatProps(MatProperties)
        End While
        MyReader.Close()

        Return MatProperties
    End Function
    ''' <summary>
    ''' Returns {OD, THK} from the section table named by SecDBName, matching NPD_E for inch bore
    ''' units or NPD_M for millimetres; e.g. BoreUnits 'IN', size 6 and the default STDsch give
    ''' 'select OD,THK from STDsch where NPD_E = 6'. No match leaves both values 0; the last
    ''' matching row wins.
    ''' </summary>
    Public Function GetDimensions(ByVal NominalSize As Double) As Double()
        Dim Dimensions() As Double
        ReDim Dimensions(1)
        Dim Mycmd As New OleDbCommand
        Mycmd.Connection = SecPropConnect
        If BoreUnits = "IN" Then
            Mycmd.CommandText = "select OD,THK from " & SecDBName & " where NPD_E = " & NominalSize
        ElseIf BoreUnits = "MM" Then
            Mycmd.CommandText = "select OD,THK from " & SecDBName & " where NPD_M = " & NominalSize
        End If

        Dim Myreader As OleDbDataReader = Mycmd.ExecuteReader
        While Myreader.Read()
            Dimensions(0) = Myreader.GetValue(0)
            Dimensions(1) = Myreader.GetValue(1)
        End While
        Myreader.Close()
        Return Dimensions
    End Function

    ''' <summary>
    ''' Maps a support name to its KPSupport value using the table for the vertical axis, Yvertical
    ''' or Zvertical; returns Nothing when no row matches, and the last row when several do.
    ''' </summary>
    Public Function GetSupportType(ByVal SuppType As String) As String

        Dim SName As String
        Dim Mycmd As New OleDbCommand
        Mycmd.Connection = SupportConnect
        If VerticalAxis = "Y" Then
            Mycmd.CommandText = "select KPSupport from Yvertical where PdSupport = ?"
        ElseIf VerticalAxis = "Z" Then
            Mycmd.CommandText = "select KPSupport from Zvertical where PdSupport = ?"
        End If
        Mycmd.Parameters.AddWithValue("?", If(SuppType, ""))

        Dim Myreader As OleDbDataReader = Mycmd.ExecuteReader

        While Myreader.Read
            SName = Myreader.GetString(0)
        End While
        Myreader.Close()
        Return SName

    End Function

    ''' <summary>
    ''' Call only after the lookups are finished, since each lookup needs its connection open.
    ''' </summary>
    Public Sub Close()
        MaterialConnect.Close()
        SupportConnect.Close()
        SecPropConnect.Close()
    End Sub

End Class
