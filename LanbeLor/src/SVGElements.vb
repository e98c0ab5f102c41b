''' <summary>
''' The empty SVGElements class sits beside svgInsertEntity, which turns a position and a size into
''' SVG rect markup once, inside its constructor. It also stores an id and a fixed table owner name
''' of Entities. pr_GroupData is read-only, and changing the other properties later does not rebuild
''' the markup.
''' </summary>
Public Class SVGElements
    End Class

    Public Class svgInsertEntity
        Private UID, BlockName As String
        Private TableOwnerName As String
        Private groupData As String

        Public Property pr_UID() As String
            Get
                Return UID
            End Get
            Set(ByVal Value As String)
                UID = Value
            End Set
        End Property

        Public Property pr_TableOwnerName() As String
            Get
                Return TableOwnerName
            End Get
            Set(ByVal Value As String)
                TableOwnerName = Value
            End Set
        End Property

        Public ReadOnly Property pr_GroupData() As String
            Get
                Return groupData
            End Get
        End Property

        ''' <summary>
        ''' Sets the id and the owner name, then builds the markup a single time, so pr_GroupData
        ''' reflects these constructor arguments only.
        ''' </summary>
        Sub New(ByVal guid As String, ByVal blockname As String, ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal h As Double, ByVal w As Double)
            pr_UID = guid
            pr_TableOwnerName = "Entities"
            createGroupData(pr_UID, x, y, z, h, w)
        End Sub

        Private Sub createGroupData(ByVal blockname As String, ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal h As Double, ByVal w As Double)
            ' The y value is negated before it is written, so y = 5 appears as y = '-5' in the
            ' rect.
            Dim ny As Double = -y
            ' Invariant formatting writes '.' as the decimal separator whatever the machine
            ' culture, so a width of 2.5 comes out as '2.5' and never as '2,5'.
            groupData = "<rect x = '" & Microsoft.VisualBasic.CompilerServices.Conversions.ToString(x, System.Globalization.NumberFormatInfo.InvariantInfo) & "' y = '" & Microsoft.VisualBasic.CompilerServices.Conversions.ToString(ny, System.Globalization.NumberFormatInfo.InvariantInfo) & "' width = '" & Microsoft.VisualBasic.CompilerServices.Conversions.ToString(w, System.Globalization.NumberFormatInfo.InvariantInfo) & "' height = '" & Microsoft.VisualBasic.CompilerServices.Conversions.ToString(h, System.Globalization.NumberFormatInfo.InvariantInfo) & "' />"
        End Sub

    End Class
