' A plain stand-in for DSCGEOMCOMLib, the geometry library of the CAD host: only the members that
' ASBaseLibrary calls.
Namespace DSCGEOMCOMLib

    ''' <summary>
    ''' The three values that a point and a vector both hold.
    ''' </summary>
    Public MustInherit Class Coordinates3d
        Public Property x As Double
        Public Property y As Double
        Public Property z As Double

        ''' <summary>
        ''' Sets the three values.
        ''' </summary>
        Public Sub Create(ByVal x As Double, ByVal y As Double, ByVal z As Double)
            Me.x = x
            Me.y = y
            Me.z = z
        End Sub
    End Class

    Public Class Point3d
        Inherits Coordinates3d
    End Class

    Public Class Vector3d
        Inherits Coordinates3d
    End Class

    ''' <summary>
    ''' A coordinate system. Its origin and axes exist from New, so their values can be set in place.
    ''' </summary>
    Public Class CS3d
        Public ReadOnly Property Origin As New Point3d
        Public ReadOnly Property XAxis As New Vector3d
        Public ReadOnly Property YAxis As New Vector3d
        Public ReadOnly Property ZAxis As New Vector3d
    End Class

End Namespace
