''' <summary>
''' Takes every field and the Read parsing from the concentric reducer unchanged.
''' </summary>
Public Class _Reducer_Eccentric
    Inherits _Reducer_Concentric

End Class
