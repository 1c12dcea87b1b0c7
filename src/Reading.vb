''' <summary>
''' One reading set of a tiltplate: the A0, A180, B0 and B180 readings in degrees.
''' </summary>
Public Class Reading
    Public Tiltplate As String
    Public SeqNo As Short
    Public RDate As String
    Public A0Reading As Double
    Public A180Reading As Double
    Public B0Reading As Double
    Public B180Reading As Double
    Public Temp As Short
End Class
