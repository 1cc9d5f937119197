' Stand-in for the CAD host's .NET API: Geometry. Only what the plug-ins call.
#If ACAD Then
Namespace Autodesk.AutoCAD.Geometry
#ElseIf BRICS Then
Namespace Teigha.Geometry
#Else
Namespace ZwSoft.ZwCAD.Geometry
#End If

    Public Structure Point2d
        Public ReadOnly Property X As Double
        Public ReadOnly Property Y As Double

        Public Sub New(x As Double, y As Double)
            Me.X = x : Me.Y = y
        End Sub

        Public Shared Operator +(point As Point2d, vector As Vector2d) As Point2d
            Return New Point2d(point.X + vector.X, point.Y + vector.Y)
        End Operator

        Public Shared Operator -(point As Point2d, other As Point2d) As Vector2d
            Return New Vector2d(point.X - other.X, point.Y - other.Y)
        End Operator
    End Structure

    Public Structure Vector2d
        Public ReadOnly Property X As Double
        Public ReadOnly Property Y As Double

        Public Sub New(x As Double, y As Double)
            Me.X = x : Me.Y = y
        End Sub

        Public Shared Operator /(vector As Vector2d, divisor As Double) As Vector2d
            Return New Vector2d(vector.X / divisor, vector.Y / divisor)
        End Operator
    End Structure

    ' The drawing is plain 2D: a Point3d carries X and Y.
    Public Structure Point3d
        Public ReadOnly Property X As Double
        Public ReadOnly Property Y As Double

        Public Sub New(x As Double, y As Double)
            Me.X = x : Me.Y = y
        End Sub
    End Structure
End Namespace
