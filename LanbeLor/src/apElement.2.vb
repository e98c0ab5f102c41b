' sourceKMM loads an XML file and keeps its first PKM element as the root, with that element's
' first attribute value as the id. generalComponentData collects generalConnectorData records for
' one component and keeps a total count plus left and right counts as connectors are added. Its
' three-argument constructor copies the connectors of a dxfEquipmentBlock and links each one that
' has a pointer. WriteComponentXMLforCDF then joins the counts and each connector's own fragment
' into a flat string of XML elements.
Imports System.Xml

Public Class sourceKMM

    Private UID As String               'id for the KMM being dealt with

    Private rootNode As XmlNode         'root node of the xml tree

    ''' <summary>
    ''' Replaced by a new XmlDocument on every call to load, so a node taken from an earlier load
    ''' belongs to a different document.
    ''' </summary>
    Public Doc As XmlDocument

    Public Property kmmUID() As String
        Get
            Return UID
        End Get
        Set(ByVal Value As String)
            UID = Value
        End Set
    End Property

    Public Property kmmRoot() As XmlNode
        Get
            Return rootNode
        End Get
        Set(ByVal Value As XmlNode)
            rootNode = Value
        End Set
    End Property

    ''' <summary>
    ''' Loading happens inside the constructor, so Doc, kmmUID and kmmRoot are filled in as soon as
    ''' the object exists. Read or parse errors from XmlDocument.Load reach the caller directly.
    ''' </summary>
    Public Sub New(ByVal xmlfilepath As String)
        load(xmlfilepath)
    End Sub

    Public Sub load(ByVal xmlfilepath As String)

        Doc = New XmlDocument
        Doc.Load(xmlfilepath)

        ' If the file has no PKM element, the list indexer returns Nothing and the attribute
        ' access on the next line throws NullReferenceException.
        Dim kmmNode As XmlNode = Doc.GetElementsByTagName("PKM")(0)
        ' The id is taken from the first attribute by position, not by name, so a different
        ' attribute order in the file gives a different id.
        UID = kmmNode.Attributes(0).Value
        rootNode = kmmNode
    End Sub

End Class

Public Class generalComponentData
    Private UID As String               'id for the component being dealt with
    Private component_type As String    'type of component
    Private connector_count As Integer  'total number of connectors in component
    Private left_connector_count As Integer 'found to the left of plane in V. View
    Private right_connector_count As Integer ' found to the right of plane in V. View
    ''' <summary>
    ''' Holds the connectors in insertion order. The three counts stay in step with this list only
    ''' when connectors are added through AddConnector, because the count properties can also be set
    ''' directly.
    ''' </summary>
    Private connectorList As New ArrayList      'Storage array for all connectors in component


    Public Property pr_UID() As String
        Get
            Return UID
        End Get
        Set(ByVal Value As String)
            UID = Value
        End Set
    End Property

    Public Property pr_connector_count() As Integer
        Get
            Return connector_count
        End Get
        Set(ByVal Value As Integer)
            connector_count = Value
        End Set
    End Property

    Public Property pr_left_connector_count() As Integer
        Get
            Return left_connector_count
        End Get
        Set(ByVal Value As Integer)
            left_connector_count = Value
        End Set
    End Property

    Public Property pr_right_connector_count() As Integer
        Get
            Return right_connector_count
        End Get
        Set(ByVal Value As Integer)
            right_connector_count = Value
        End Set
    End Property

    ''' <summary>
    ''' Creates a component with no connectors, all counts at zero and no component type.
    ''' </summary>
    Sub New(ByVal guid As String)
        pr_UID = guid

        connector_count = 0
        left_connector_count = 0
        right_connector_count = 0

    End Sub

    ''' <summary>
    ''' Builds the component from a dxf block. Every connector in the block gets the same Jack or
    ''' Plug type, taken from the component type.
    ''' </summary>
    Sub New(ByVal guid As String, ByVal KMMComponentType As String, ByVal dxfBlock As dxfEquipmentBlock)

        pr_UID = guid
        component_type = KMMComponentType

        connector_count = 0
        left_connector_count = 0
        right_connector_count = 0

        Dim dxfConnector As dxfConnector
        Dim connectorType As String

        ' A component type that starts with E in either case gives Jack, so 'eq1' becomes Jack.
        ' Any other type, including an empty one, gives Plug, and a Nothing type throws on
        ' ToUpper.
        If KMMComponentType.ToUpper.StartsWith("E") Then
            connectorType = "Jack"
        Else
            connectorType = "Plug"
        End If

        For Each dxfConnector In dxfBlock.pr_connectorsList
            ' The position is taken from pr_RelativePlacement and z is fixed at 0, so every copied
            ' connector lies in the z = 0 plane.
            AddConnector(dxfConnector.pr_UID, connectorType, dxfConnector.pr_Label, dxfConnector.pr_RelativePlacement, dxfConnector.pr_ConnectionPoint.pr_x, dxfConnector.pr_ConnectionPoint.pr_y, 0)
            ' In VB a String compared with Nothing treats Nothing as empty, so both an unset
            ' pointer and an empty one skip the linking step.
            If dxfConnector.pr_Connected_to_Pointer <> Nothing Then
                ' The connector just appended is the last list entry. Its id may have been
                ' generated by AddConnector when the dxf id was empty, and using it here makes the
                ' link land on that record.
                ConnectConnector(CType(connectorList(connectorList.Count - 1), generalConnectorData).pr_connector_id, dxfConnector.pr_Connected_to_Pointer)
            End If

        Next
    End Sub

    ''' <summary>
    ''' An empty or Nothing id is replaced by 'CON' followed by a new GUID, so every record gets a
    ''' non-empty id. Both the total and one side count go up by one per call.
    ''' </summary>
    Public Sub AddConnector(ByVal conUID As String, ByVal conType As String, ByVal conLabel As String, ByVal conLoc As String, ByVal con_x As Double, ByVal con_y As Double, ByVal con_z As Double)
        'add a connector to the list
        If conUID = "" Then
            conUID = "CON" & System.Guid.NewGuid.ToString
        End If
        Dim conData As New generalConnectorData(conUID)

        conData.pr_connector_type = conType
        conData.pr_connector_label = conLabel
        conData.pr_connector_position = conLoc
        conData.pr_connect_point_x = con_x
        conData.pr_connect_point_y = con_y
        conData.pr_connect_point_z = con_z

        connectorList.Add(conData)
        connector_count += 1
        ' A position starting with R in either case counts as right. Anything else, including an
        ' empty string, counts as left, and a Nothing position throws on ToUpper.
        If conLoc.ToUpper.StartsWith("R") Then
            right_connector_count += 1
        Else
            left_connector_count += 1
        End If

    End Sub

    ''' <summary>
    ''' Sets the link on every connector whose id matches, not only the first. With no match,
    ''' nothing changes and no error is raised.
    ''' </summary>
    Public Sub ConnectConnector(ByVal conUID As String, ByVal connected_to_UID As String)

        Dim conData As generalConnectorData

        For Each conData In connectorList
            If conData.pr_connector_id = conUID Then
                conData.pr_associated_connector_id = connected_to_UID
            End If
        Next
    End Sub


    ''' <summary>
    ''' Output order is id, total, left and right counts, then each connector in insertion order.
    ''' The elements are siblings with no enclosing root, so the caller has to wrap them.
    ''' </summary>
    Function WriteComponentXMLforCDF() As String

        Dim eqstr As String = ""

        eqstr = "<component_UID>" & UID & "</component_UID>"
        eqstr = eqstr & "<connector_count>" & connector_count.ToString & "</connector_count>"
        eqstr = eqstr & "<left_connector_count>" & left_connector_count.ToString & "</left_connector_count>"
        eqstr = eqstr & "<right_connector_count>" & right_connector_count.ToString & "</right_connector_count>"

        Dim mycon As generalConnectorData
        For Each mycon In connectorList
            eqstr = eqstr & mycon.WriteConnectorXMLforCDF
        Next

        Return eqstr
    End Function


End Class

''' <summary>
''' One connector record. Only the id is set at construction; every other field is filled through
''' its property.
''' </summary>
Public Class generalConnectorData
    Private connector_id As String
    Private connector_type As String
    Private associated_connector_id As String
    Private connector_label As String
    Private connect_point_x As Double
    Private connect_point_y As Double
    Private connect_point_z As Double
    Private connector_position As String

    Sub New(ByVal guid As String)
        connector_id = guid
    End Sub

    ''' <summary>
    ''' Text fields go through SecurityElement.Escape, so a label 'A&amp;B' is written as
    ''' 'A&amp;amp;B'. An unset field escapes to Nothing and gives an empty element.
    ''' </summary>
    Function WriteConnectorXMLforCDF() As String

        Dim estr As String = ""

        estr = "<Connector>"
        estr = estr & "<connector_id>" & System.Security.SecurityElement.Escape(connector_id) & "</connector_id>"
        estr = estr & "<connector_type>" & System.Security.SecurityElement.Escape(connector_type) & "</connector_type>"
        estr = estr & "<associated_connector_id>" & System.Security.SecurityElement.Escape(associated_connector_id) & "</associated_connector_id>"
        estr = estr & "<connector_label>" & System.Security.SecurityElement.Escape(connector_label) & "</connector_label>"
        estr = estr & "<ConnectionPoint>"
        ' The Double values are turned into text using the invariant culture's
        ' number format.
        estr = estr & "<cp_x>" & Microsoft.VisualBasic.CompilerServices.Conversions.ToString(connect_point_x, System.Globalization.NumberFormatInfo.InvariantInfo) & "</cp_x>"
        estr = estr & "<cp_y>" & Microsoft.VisualBasic.CompilerServices.Conversions.ToString(connect_point_y, System.Globalization.NumberFormatInfo.InvariantInfo) & "</cp_y>"
        estr = estr & "<cp_z>" & Microsoft.VisualBasic.CompilerServices.Conversions.ToString(connect_point_z, System.Globalization.NumberFormatInfo.InvariantInfo) & "</cp_z>"
        estr = estr & "</ConnectionPoint>"
        estr = estr & "</Connector>"

        Return estr

    End Function


    Public Property pr_connector_id() As String
        Get
            Return connector_id
        End Get
        Set(ByVal Value As String)
            connector_id = Value
        End Set
    End Property

    Public Property pr_connector_type() As String
        Get
            Return connector_type
        End Get
        Set(ByVal Value As String)
            connector_type = Value
        End Set
    End Property

    Public Property pr_associated_connector_id() As String
        Get
            Return associated_connector_id
        End Get
        Set(ByVal Value As String)
            associated_connector_id = Value
        End Set
    End Property

    Public Property pr_connector_label() As String
        Get
            Return connector_label
        End Get
        Set(ByVal Value As String)
            connector_label = Value
        End Set
    End Property

    Public Property pr_connect_point_x() As Double
        Get
            Return connect_point_x
        End Get
        Set(ByVal Value As Double)
            connect_point_x = Value
        End Set
    End Property

    Public Property pr_connect_point_y() As Double
        Get
            Return connect_point_y
        End Get
        Set(ByVal Value As Double)
            connect_point_y = Value
        End Set
    End Property

    Public Property pr_connect_point_z() As Double
        Get
            Return connect_point_z
        End Get
        Set(ByVal Value As Double)
            connect_point_z = Value
        End Set
    End Property

    Public Property pr_connector_position() As String
        Get
            Return connector_position
        End Get
        Set(ByVal Value As String)
            connector_position = Value
        End Set
    End Property

End Class
