''' <summary>
''' kmmEntityCollection stores kmmEntity objects and finds one by exact name or by a connector's
''' SUBTYPE attribute. Each kmmEntity carries an id, a name and an AttributeCollection filled
''' through addAttribute. point_3D and Vector_3D provide 3D geometry. A vector is built from two
''' points or from its components, and its magnitude and direction ratios are computed in the
''' constructor. Every arithmetic method returns a new unnamed vector built from raw components and
''' leaves both operands unchanged.
''' </summary>
Public Class kmmEntityCollection

    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal item As kmmEntity)
        List.Add(item)
    End Sub

    Default Public Property Item(ByVal index As Integer) As kmmEntity
        Get
            Return CType(List.Item(index), kmmEntity)
        End Get
        Set(ByVal Value As kmmEntity)
            List.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Linear scan that returns the first entity whose name equals item under VB string comparison.
    ''' With no match, the function returns Nothing.
    ''' </summary>
    Public Function Find(ByVal item As String) As kmmEntity

        For Each ent As kmmEntity In List
            If ent.pr_EntName = item Then
                Find = ent
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Checks only entities whose name contains 'Connector', case-sensitive. Within each one, the
    ''' first attribute named SUBTYPE in any case decides: a value equal to subtype ignoring case
    ''' returns the entity at once, otherwise the scan moves to the next entity. So a subtype of
    ''' 'rj45' matches a value of 'RJ45', later SUBTYPE attributes on the same entity are never
    ''' looked at, and a full miss returns Nothing.
    ''' </summary>
    Public Function FindSubType(ByVal subtype As String) As kmmEntity

        For Each ent As kmmEntity In List
            If ent.pr_EntName.IndexOf("Connector") > -1 Then
                For Each att As Attribute In ent.pr_attrList
                    If att.pr_Name.ToUpper = "SUBTYPE" Then
                        If att.pr_Value.ToUpper = subtype.ToUpper Then
                            FindSubType = ent
                            Exit Function
                        Else
                            Exit For
                        End If
                    End If
                Next

            End If
        Next
    End Function


End Class

Public Class kmmEntity

    Private UID As String                   'UID of the entity
    Private EntName As String               'name of the entity
    ''' <summary>
    ''' Created together with the entity. pr_attrList returns this same instance, so callers can add
    ''' to it directly.
    ''' </summary>
    Private AttributeList As New AttributeCollection 'list of attributes for the entity

    Public Property pr_UID() As String
        Get
            Return UID
        End Get
        Set(ByVal Value As String)
            UID = Value
        End Set
    End Property

    Public Property pr_EntName() As String
        Get
            Return EntName
        End Get
        Set(ByVal Value As String)
            EntName = Value
        End Set
    End Property

    ReadOnly Property pr_attrList() As AttributeCollection
        Get
            Return AttributeList
        End Get
    End Property

    Sub New(ByVal id As String, ByVal name As String)
        UID = id
        EntName = name
    End Sub

    ''' <summary>
    ''' Builds an Attribute from the five values in the order given and appends it. There is no
    ''' duplicate check, so the same name can appear more than once.
    ''' </summary>
    Public Sub addAttribute(ByVal attId As String, ByVal attName As String, ByVal attValue As String, ByVal attDerivation As String, ByVal attDescription As String)
        'adds an attribute to the 'kmmEntity.AttributeList' Collection
        Dim attr As New Attribute(attId, attName, attValue, attDerivation, attDescription)
        AttributeList.Add(attr)
    End Sub

    Public Sub findAttribute(ByVal attName As String)

    End Sub

End Class

#Region "line and dimension"
''' <summary>
''' A named point with three coordinates and no behaviour of its own.
''' </summary>
Public Class point_3D
    Private PtName As String
    Private X_Coordinate, Y_Coordinate, Z_Coordinate As Double

    Public Property pr_PointName() As String
        Get
            Return PtName
        End Get
        Set(ByVal Value As String)
            PtName = Value
        End Set
    End Property

    Public Property pr_X() As Double
        Get
            Return X_Coordinate
        End Get
        Set(ByVal Value As Double)
            X_Coordinate = Value
        End Set
    End Property

    Public Property pr_Y() As Double
        Get
            Return Y_Coordinate
        End Get
        Set(ByVal Value As Double)
            Y_Coordinate = Value
        End Set
    End Property

    Public Property pr_Z() As Double
        Get
            Return Z_Coordinate
        End Get
        Set(ByVal Value As Double)
            Z_Coordinate = Value
        End Set
    End Property

    Public Sub New(ByVal nameIn As String, ByVal xValue As Double, ByVal yValue As Double, ByVal zValue As Double)
        X_Coordinate = xValue
        Y_Coordinate = yValue
        Z_Coordinate = zValue
        PtName = nameIn
    End Sub

End Class

''' <summary>
''' Stores components (XLen, YLen, ZLen), a magnitude and unit direction ratios. Magnitude and
''' ratios are computed only in the constructors, so setting a component through its property later
''' does not update them.
''' </summary>
Public Class Vector_3D
    Private Name As String
    Private Xratio, Yratio, Zratio As Double
    Private XLen, YLen, ZLen, Magnitude As Double

    Public Property pr_Name() As String
        Get
            Return Name
        End Get
        Set(ByVal Value As String)
            Name = Value
        End Set
    End Property

    Public Property pr_Magnitude() As Double
        Get
            Return Magnitude
        End Get
        Set(ByVal Value As Double)
            Magnitude = Value
        End Set
    End Property

    Public Property pr_Xratio() As Double
        Get
            Return Xratio
        End Get
        Set(ByVal Value As Double)
            Xratio = Value
        End Set
    End Property

    Public Property pr_Yratio() As Double
        Get
            Return Yratio
        End Get
        Set(ByVal Value As Double)
            Yratio = Value
        End Set
    End Property

    Public Property pr_Zratio() As Double
        Get
            Return Zratio
        End Get
        Set(ByVal Value As Double)
            Zratio = Value
        End Set
    End Property

    Public Property pr_XLen() As Double
        Get
            Return XLen
        End Get
        Set(ByVal Value As Double)
            XLen = Value
        End Set
    End Property

    Public Property pr_YLen() As Double
        Get
            Return YLen
        End Get
        Set(ByVal Value As Double)
            YLen = Value
        End Set
    End Property

    Public Property pr_ZLen() As Double
        Get
            Return ZLen
        End Get
        Set(ByVal Value As Double)
            ZLen = Value
        End Set
    End Property

    'Constructors
    Public Sub New(ByVal VName As String, ByVal cp1 As point_3D, ByVal cp2 As point_3D)
        ' Components are cp2 minus cp1. For example, (1,1,0) to (4,5,0) gives (3,4,0) with
        ' magnitude 5 and ratios (0.6,0.8,0).
        pr_Name = VName

        pr_XLen = cp2.pr_X - cp1.pr_X
        pr_YLen = cp2.pr_Y - cp1.pr_Y
        pr_ZLen = cp2.pr_Z - cp1.pr_Z
        pr_Magnitude = Math.Sqrt((XLen ^ 2) + (YLen ^ 2) + (ZLen ^ 2))
        ' A magnitude of 1e-6 or less counts as zero length, and the ratios are left at 0 instead
        ' of dividing by a value close to zero.
        If Magnitude > 0.000001 Then
            pr_Xratio = XLen / Magnitude
            pr_Yratio = YLen / Magnitude
            pr_Zratio = ZLen / Magnitude
        Else
            pr_Xratio = 0
            pr_Yratio = 0
            pr_Zratio = 0
        End If

    End Sub

    ''' <summary>
    ''' Same calculation as the point form but takes components directly. Every arithmetic method
    ''' builds its result through this constructor.
    ''' </summary>
    Public Sub New(ByVal VName As String, ByVal VXLen As Double, ByVal VYLen As Double, ByVal VZLen As Double)
        pr_Name = VName

        pr_XLen = VXLen
        pr_YLen = VYLen
        pr_ZLen = VZLen
        pr_Magnitude = Math.Sqrt((XLen ^ 2) + (YLen ^ 2) + (ZLen ^ 2))

        If Magnitude > 0.000001 Then
            pr_Xratio = XLen / Magnitude
            pr_Yratio = YLen / Magnitude
            pr_Zratio = ZLen / Magnitude
        Else
            pr_Xratio = 0
            pr_Yratio = 0
            pr_Zratio = 0
        End If
    End Sub

    Public Sub New() 'use New to Construct a vector with nothign in it.
        pr_Name = ""
        pr_XLen = 0
        pr_YLen = 0
        pr_ZLen = 0
        pr_Magnitude = 0
        pr_Xratio = 0
        pr_Yratio = 0
        pr_Zratio = 0
    End Sub

    'Methods
    Public Function DotProd(ByVal V2 As Vector_3D) As Double
        ' Uses raw components, not ratios, so (3,4,0)·(1,0,0) = 3.
        Return ((XLen * V2.pr_XLen) + (YLen * V2.pr_YLen) + (ZLen * V2.pr_ZLen))
    End Function

    ''' <summary>
    ''' Right-handed cross product from the standard component formula. For example, (1,0,0)×(0,1,0)
    ''' gives (0,0,1).
    ''' </summary>
    Public Function CrossProd(ByVal V2 As Vector_3D) As Vector_3D
        Dim CP As Vector_3D
        Dim cpx, cpy, cpz As Double

        cpx = 0
        cpy = 0
        cpz = 0

        cpx = ((YLen * V2.pr_ZLen) - (ZLen * V2.pr_YLen))
        cpy = ((ZLen * V2.pr_XLen) - (XLen * V2.pr_ZLen))
        cpz = ((XLen * V2.pr_YLen) - (YLen * V2.pr_XLen))

        CP = New Vector_3D("", cpx, cpy, cpz)

        Return CP
    End Function

    Public Function Add(ByVal V2 As Vector_3D) As Vector_3D
        Dim Sum As Vector_3D
        Dim sx, sy, sz As Double
        sx = 0
        sy = 0
        sz = 0

        sx = (XLen + V2.pr_XLen)
        sy = (YLen + V2.pr_YLen)
        sz = (ZLen + V2.pr_ZLen)

        Sum = New Vector_3D("", sx, sy, sz)
        Return Sum
    End Function

    ''' <summary>
    ''' Adds the point's coordinates to the components, so (1,2,3) plus point (1,1,1) gives the
    ''' vector (2,3,4).
    ''' </summary>
    Public Function Add(ByVal P2 As point_3D) As Vector_3D
        Dim Sum As Vector_3D
        Dim sx, sy, sz As Double
        sx = 0
        sy = 0
        sz = 0

        sx = (XLen + P2.pr_X)
        sy = (YLen + P2.pr_Y)
        sz = (ZLen + P2.pr_Z)

        Sum = New Vector_3D("", sx, sy, sz)
        Return Sum

    End Function 'This isn't a vector

    ''' <summary>
    ''' Scales each component. A negative S reverses direction, and S = 0 gives a zero vector whose
    ''' ratios are 0.
    ''' </summary>
    Public Function ScalarMult(ByVal S As Double) As Vector_3D
        Dim Prod As Vector_3D
        Dim pX, pY, pZ As Double
        pX = 0
        pY = 0
        pZ = 0

        pX = XLen * S
        pY = YLen * S
        pZ = ZLen * S

        Prod = New Vector_3D("", pX, pY, pZ)
        Return Prod
    End Function

    Public Function Subtract(ByVal V2 As Vector_3D) As Vector_3D
        Dim Diff As Vector_3D
        Dim dfx, dfy, dfz As Double
        dfx = 0
        dfy = 0
        dfz = 0

        dfx = (XLen - V2.pr_XLen)
        dfy = (YLen - V2.pr_YLen)
        dfz = (ZLen - V2.pr_ZLen)

        Diff = New Vector_3D("", dfx, dfy, dfz)
        Return Diff
    End Function

    ''' <summary>
    ''' Subtracts the point's coordinates from the components, so (3,4,0) minus point (1,1,0) gives
    ''' (2,3,0).
    ''' </summary>
    Public Function Subtract(ByVal P2 As point_3D) As Vector_3D
        Dim Diff As Vector_3D
        Dim dfx, dfy, dfz As Double
        dfx = 0
        dfy = 0
        dfz = 0

        dfx = (XLen - P2.pr_X)
        dfy = (YLen - P2.pr_Y)
        dfz = (ZLen - P2.pr_Z)

        Diff = New Vector_3D("", dfx, dfy, dfz)
        Return Diff
    End Function 'This is not a vector

    ''' <summary>
    ''' Divides each component by the stored Magnitude, so (3,4,0) gives (0.6,0.8,0) with magnitude
    ''' 1. A vector no longer than 1e-6 gives (0,0,0) with magnitude 0, not a unit vector.
    ''' </summary>
    Public Function Unitize() As Vector_3D
        Dim UNI As Vector_3D
        Dim unix, uniy, uniz As Double
        unix = 0
        uniy = 0
        uniz = 0

        If Magnitude > 0.000001 Then
            unix = XLen / Magnitude
            uniy = YLen / Magnitude
            uniz = ZLen / Magnitude
        End If

        UNI = New Vector_3D("", unix, uniy, uniz)
        Return UNI
    End Function

    ''' <summary>
    ''' Returns an unnamed point whose coordinates are this vector's components.
    ''' </summary>
    Public Function point_3D() As point_3D
        Dim P As point_3D
        Dim px, py, pz As Double
        px = 0
        py = 0
        pz = 0

        px = XLen
        py = YLen
        pz = ZLen

        P = New point_3D("", px, py, pz)
        Return P
    End Function 'This is not a vector

End Class
#End Region
