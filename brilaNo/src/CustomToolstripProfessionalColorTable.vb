Public Class CustomToolstripProfessionalColorTable
    Inherits ProfessionalColorTable

    ''' <summary>
    ''' Fields start with the base gradient colours, so the parameterless constructor keeps the
    ''' stock toolstrip look and only the three-colour constructor changes it.
    ''' </summary>
    Private tsBegin As Color = MyBase.ToolStripGradientBegin
    Private tsMiddle As Color = MyBase.ToolStripGradientMiddle
    Private tsEnd As Color = MyBase.ToolStripGradientEnd


    Public Overrides ReadOnly Property ToolStripGradientBegin() As Color
        Get
            Return tsBegin
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripGradientMiddle() As Color
        Get
            Return tsMiddle
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripGradientEnd() As Color
        Get
            Return tsEnd
        End Get
    End Property

    Public Sub New(ByVal Begin As Color, ByVal Middle As Color, ByVal [End] As Color)

        tsBegin = Begin
        tsMiddle = Middle
        tsEnd = [End]
    End Sub
    Public Sub New()

    End Sub

End Class
