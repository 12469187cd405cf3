''' <summary>
''' Holds one material's scalar data and a list of temperature property records, and writes both as
''' comma-separated lines to KPfile. Assign fills the fields from a string array, then calls
''' DataBase.GetMatProperties with the description. StoreMatProps appends a record to
''' KPMaterial(NumMat) rather than to Me, so NumMat must index this material while it loads. Write
''' emits the material line, then each record in order.
''' </summary>
Public Class _ST_Material

    Public Name As Integer
    Private Poisson_Ratio As Double
    Private Density As Double
    Private Joint_Factor As Double
    Private Circ_Factor As Double
    Private Tensile As Double
    Private Yield As Double
    Public NumProps As Byte
    Public mprop() As Object

    Public Desc As String
    Public Type As String

    Public Sub Assign(ByVal MatDetails() As String)

        Me.Name = NumMat
        Density = MatDetails(0)
        Poisson_Ratio = MatDetails(1)
        Joint_Factor = MatDetails(2)
        Desc = MatDetails(3)
        Type = MatDetails(4)
        Tensile = MatDetails(5)
        ' A zero in slot 6 is stored as 1.
        If MatDetails(6) <> 0 Then
            Circ_Factor = MatDetails(6)
        Else
            Circ_Factor = 1
        End If
        Yield = MatDetails(7)

        'Code to add the new material properties for this particular material
        DataBase.GetMatProperties(Desc)


    End Sub


    Public Sub StoreMatProps(ByVal Details() As Object)
        'Function used to store the properties of the material in memory
        NumProps = NumProps + 1
        ' NumProps is raised before use, so records fill slots 1 upward and slot 0 stays empty;
        ' Write reads the same 1 to NumProps range.
        ReDim Preserve KPMaterial(NumMat).mprop(NumProps)
        KPMaterial(NumMat).mprop(NumProps) = New _ST_MaterialProp
        KPMaterial(NumMat).mprop(NumProps).assign(KPMaterial(NumMat).Name, Details)
    End Sub


    Public Sub Write(ByVal i As Integer)
        Dim j As Byte
        Dim iFRP As Boolean = False
        If UCase(Type) = "FR" Or UCase(Type) = "F1" Or UCase(Type) = "F2" Then iFRP = True
        KPfile.Write(Name & "," & Density & "," & Poisson_Ratio & "," & Joint_Factor & "," & Circ_Factor & "," & UCase(Type) & "," & Desc _
         & "," & Yield & "," & Tensile)
        For j = 1 To KPMaterial(i).NumProps
            KPMaterial(i).mprop(j).write(iFRP)
        Next
    End Sub

End Class
