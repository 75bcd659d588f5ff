' Stand-in for the CAD program's ObjLib.Vector: three components; as a colour each runs from 0 to 1.
<Serializable>
Public Structure Vector
    Public X As Double
    Public Y As Double
    Public Z As Double

    Public Sub New(x As Double, y As Double, z As Double)
        Me.X = x
        Me.Y = y
        Me.Z = z
    End Sub

    Public Shared Operator /(v As Vector, divisor As Double) As Vector
        Return New Vector(v.X / divisor, v.Y / divisor, v.Z / divisor)
    End Operator
End Structure
