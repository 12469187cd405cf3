Public Class _ST_Load
    Public Name As String
    Public T1, P1, T2, P2, T3, P3 As Double
    Public Specific_Gravity As Double
    Public Additional_Weight As Double
    Public Wind_Load As Boolean
    Sub assign(ByVal i As Integer)
        'Add the corresponsing load to the Total_Loads.
        'Create a new Load with the Total_Loads set
        Name = CType(TotalLoads, String)
        ' T3 and P3 are taken unless DesignCond is False, in which case T1 and P1 are used.
        T1 = Loads(i).T3
        P1 = Loads(i).P3
        If DesignCond = False Then
            T1 = Loads(i).T1
            P1 = Loads(i).P1
        End If
        ' Zero or anything below NegativeTemp counts as no temperature and falls back to
        ' DefaultTemp, as in GetLoadName.
        If T1 = 0 Or T1 < NegativeTemp Then
            T1 = DefaultTemp
        End If
        Specific_Gravity = Loads(i).Specific_Gravity
    End Sub
    Sub Write()
        ' P1 is scaled in place, so each call to Write scales it again.
        P1 *= PressureFact
        KPfile.Write(Name & "," & T1 & "," & P1 & "," & Specific_Gravity)
    End Sub
End Class
