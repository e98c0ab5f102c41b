Imports System.Xml

''' <summary>
''' Alert stored as Name and Status attributes plus subject, text, recipient and sender child
''' elements. It has no PropertyStore markers, so the node must already hold all of these for the
''' getters to work.
''' </summary>
Public Class KMAlert
    Inherits KMListItem

    ''' <summary>
    ''' The base constructor keeps both arguments and runs EnsurePropertyNodes, which finds no
    ''' marked properties here and so adds nothing.
    ''' </summary>
    Public Sub New(ByVal SourceNode As XmlElement, ByVal ParentList As KMList)
        MyBase.New(SourceNode, ParentList)
    End Sub

    Public Property Name() As String
        Get
            Return pr_SourceNode.SelectSingleNode("@Name").InnerText
        End Get
        Set(ByVal Value As String)
            ' Setters also depend on the attribute existing; a missing one is not created, and the
            ' assignment fails on Nothing.
            pr_SourceNode.SelectSingleNode("@Name").InnerText = Value
        End Set
    End Property

    Public Property Status() As String
        Get
            ' Status is read as free text, and no set of allowed values is checked here.
            Return pr_SourceNode.SelectSingleNode("@Status").InnerText
        End Get
        Set(ByVal Value As String)
            pr_SourceNode.SelectSingleNode("@Status").InnerText = Value
        End Set
    End Property

    Public Property AlertSubject() As String
        Get
            ' Selects only direct children, so the first Alert-Subject child is read and any later
            ' duplicates are ignored.
            Return pr_SourceNode.SelectSingleNode("Alert-Subject").InnerText
        End Get
        Set(ByVal Value As String)
            pr_SourceNode.SelectSingleNode("Alert-Subject").InnerText = Value
        End Set
    End Property

    Public Property AlertText() As String
        Get
            Return pr_SourceNode.SelectSingleNode("Alert-Text").InnerText
        End Get
        Set(ByVal Value As String)
            pr_SourceNode.SelectSingleNode("Alert-Text").InnerText = Value
        End Set
    End Property

    Public Property AlertTo() As String
        Get
            ' Values are returned as stored, without the convertXMLtoString decoding the base
            ' class offers.
            Return pr_SourceNode.SelectSingleNode("Alert-Email-To").InnerText
        End Get
        Set(ByVal Value As String)
            pr_SourceNode.SelectSingleNode("Alert-Email-To").InnerText = Value
        End Set
    End Property

    Public Property AlertFrom() As String
        Get
            Return pr_SourceNode.SelectSingleNode("Alert-Email-From").InnerText
        End Get
        Set(ByVal Value As String)
            ' Like the other setters, this overwrites existing text and adds no child when
            ' Alert-Email-From is absent.
            pr_SourceNode.SelectSingleNode("Alert-Email-From").InnerText = Value
        End Set
    End Property

End Class
