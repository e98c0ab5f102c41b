''' <summary>
''' Holds a begin and an end CartesianPoint, and only code inside the class can construct it.
''' </summary>
Public Class OccupiedSpace
    Private beginPoint, endPoint As CartesianPoint

    Private Sub New()


    End Sub


End Class
