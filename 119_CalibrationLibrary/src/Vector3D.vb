''' <summary>
''' Dreidimensionaler Vektor für die Winkelrechnung in Funktionen (WinkelAusVector,
''' DrehWinkelAusVector): ein Vektor aus drei Komponenten und der Winkel zwischen zwei Vektoren.
''' </summary>
Friend Structure Vector3D
    Private ReadOnly X As Double
    Private ReadOnly Y As Double
    Private ReadOnly Z As Double

    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal z As Double)
        Me.X = x
        Me.Y = y
        Me.Z = z
    End Sub

    ''' <summary>
    ''' Unsigned angle between the two directions in degrees, 0 to 180. The lengths do not matter,
    ''' so (0, 0, 5) and (0, 1, 1) give 45. A zero vector has no direction and gives NaN.
    ''' </summary>
    Public Shared Function AngleBetween(ByVal vector1 As Vector3D, ByVal vector2 As Vector3D) As Double
        Dim laengen As Double = Math.Sqrt(vector1.X * vector1.X + vector1.Y * vector1.Y + vector1.Z * vector1.Z) *
                                Math.Sqrt(vector2.X * vector2.X + vector2.Y * vector2.Y + vector2.Z * vector2.Z)
        Dim cosinus As Double = (vector1.X * vector2.X + vector1.Y * vector2.Y + vector1.Z * vector2.Z) / laengen
        ' Rounding can push the cosine of parallel vectors just past 1, where Acos has no value.
        If cosinus > 1 Then cosinus = 1
        If cosinus < -1 Then cosinus = -1
        Return Math.Acos(cosinus) * 180.0 / Math.PI
    End Function
End Structure
