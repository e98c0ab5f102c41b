''' <summary>
''' Holds a mutable two-dimensional point as a pair of Double coordinates.
''' </summary>
Public Class CartesianPoint
    Private x As Double
    Private y As Double

    Public Sub New(ByVal xValue As Double, ByVal yValue As Double)
        x = xValue
        y = yValue
    End Sub

    Public Property pr_x() As Double
        Get
            Return x
        End Get
        Set(ByVal Value As Double)
            x = Value
        End Set
    End Property

    Public Property pr_y() As Double
        Get
            ' Y and y name the same field, since Visual Basic identifiers ignore case.
            Return Y
        End Get
        Set(ByVal Value As Double)
            Y = Value
        End Set
    End Property
End Class
