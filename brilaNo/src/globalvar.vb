''' <summary>
''' Resolves where a referenced variable draws its value from, starting from a KMReference given at
''' construction. The reference's path name is cut at its first "::" into a file path, and SourcePKM
''' turns that into a model: the current one for ".", else an already open one, else one loaded from
''' disk. The first character of SourceUID then selects an attribute lookup ("A") or an entity
''' lookup ("E" or "0"). KMGlobalVar repeats this chain but cuts its name differently and does not
''' check for a missing reference in name and SourceUID.
''' </summary>
Public Class KMLocalVar

    Private tmainform As frmPKMMain
    Private Ref As ElbeVik.KMReference

    Public Sub New(ByVal ReferenceNode As ElbeVik.KMReference, ByVal MainForm As frmPKMMain)
        Ref = ReferenceNode
        tmainform = MainForm
    End Sub


    Public ReadOnly Property name()
        Get
            If Ref Is Nothing Then
                Return ""
            End If

            ' Drops the first character and the last 36 characters of the UID; for example, a
            ' 45-character UID gives nameLength 8 and returns characters 1 to 8.
            Dim nameLength As Integer = Ref.UID.Length - 37
            ' UIDs of 37 characters or fewer return "" rather than letting Substring throw on a
            ' zero or negative length.
            If nameLength <= 0 Then
                Return ""
            End If
            Return Ref.UID.Substring(1, nameLength)
        End Get
    End Property

    Public ReadOnly Property isSystemNamed() As Boolean
        Get
            If Ref Is Nothing Then
                Return False
            End If
            Return Ref.isSystemNamed
        End Get
    End Property

    Public ReadOnly Property UID()
        Get
            If Ref Is Nothing Then
                Return ""
            End If
            Return Ref.UID
        End Get
    End Property

    Public ReadOnly Property SourceUID()
        Get
            If Ref Is Nothing Then
                Return ""
            End If
            Return Ref.SourceUID
        End Get
    End Property

    Public ReadOnly Property Pathname()
        Get
            If Not Ref Is Nothing Then
                Return Ref.PathName
            Else : Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property SourceAttributeName()
        Get
            Dim tempName = SourceAttribute

            If tempName Is Nothing Then
                Return ""
            End If
            Return tempName.Name
        End Get
    End Property

    Public ReadOnly Property SourceFilePath()
        Get
            Dim nameLength As Integer

            Dim temppName As String
            temppName = Pathname

            ' Pathname has no declared type, so it is Object and these string calls are late
            ' bound. An empty path, or one starting with ".", means the current model and is
            ' reported as ".".
            If Pathname = "" Then Return "."
            If Pathname.substring(0, 1) = "." Then Return "."

            ' The text before the first "::" is the file path; for example, "models\a.pkm::x"
            ' gives "models\a.pkm".
            nameLength = Pathname.indexof("::")
            ' A path without the separator also falls back to ".", the current model.
            If nameLength < 0 Then Return "."

            Return Pathname.substring(0, nameLength)
        End Get
    End Property

    Public ReadOnly Property SourcePKM() As ElbeVik.PKM
        Get
            ' SourceFilePath is recomputed from Ref.PathName each time it is read here. The lookup
            ' order is current model, then models already open, then the file on disk.
            If SourceFilePath = "." Then

                Return brilaNo.frmPKMMain.CurrentPKM

            Else

                Dim K As ElbeVik.PKM

                K = findOpenedPKM(SourceFilePath, tmainform)
                If Not K Is Nothing Then
                    Return K
                End If

                If System.IO.File.Exists(SourceFilePath) Then
                    ' Each read that reaches this line constructs another PKM from the file, and
                    ' this getter does not add it to frmPKMMain.PKMList.
                    K = New ElbeVik.PKM(SourceFilePath, False)
                    Return K
                End If
            End If
            ' Reached when the path names neither an open model nor an existing file.
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property SourceEntity() As ElbeVik.KMEntity
        Get
            ' The result is set by assigning to the property name and is returned at End Get, so
            ' paths that assign nothing yield Nothing.
            If SourceUID = "" Then
                SourceEntity = Nothing
            Else

                ' When Ref is Nothing, SourceUID is "", so this branch is only reached with a
                ' reference present and Ref may be used safely below.
                If SourceUID.Substring(0, 1) = "A" Then

                    Dim A As ElbeVik.KMEntAttribute
                    A = Ref.DirectSourceAttribute
                    'Prefered method of finding the source attribute

                    If A Is Nothing Then
                        Dim tMod As ElbeVik.PKM = SourcePKM
                        ' The tree search starts at the source model's root entity and runs only
                        ' when the reference carries no direct source attribute.
                        If Not tMod Is Nothing Then A = brilaNo.GUIModules.FindAttributeFromUID(tMod.RootEntity, SourceUID)
                    End If

                    If Not A Is Nothing Then
                        ' For an attribute source, the entity is the attribute's parent object.
                        SourceEntity = A.ParentObject
                    End If

                ElseIf SourceUID.Substring(0, 1) = "E" Or SourceUID.Substring(0, 1) = "0" Then

                    Dim tMod As ElbeVik.PKM = SourcePKM
                    If Not tMod Is Nothing Then SourceEntity = brilaNo.GUIModules.FindEntFromUID(tMod.RootEntity, SourceUID)

                End If

            End If
        End Get
    End Property

    Public ReadOnly Property SourceAttribute() As ElbeVik.KMEntAttribute
        Get
            'Return the Source attribute of the global variable.  If there is no source attribute return nothing.

            If SourcePKM Is Nothing Then

                ' Reading SourcePKM first may load a model from disk even when SourceUID turns out
                ' to be empty.
                SourceAttribute = Nothing

            ElseIf SourceUID = "" Then

                SourceAttribute = Nothing

            Else

                If SourceUID.Substring(0, 1) = "A" Then

                    SourceAttribute = Ref.DirectSourceAttribute

                    If SourceAttribute Is Nothing Then
                        ' SourcePKM is read again here, so a model that is not open is constructed
                        ' from disk once more.
                        SourceAttribute = brilaNo.GUIModules.FindAttributeFromUID(SourcePKM.RootEntity, SourceUID)
                    End If

                ElseIf SourceUID.Substring(0, 1) = "E" Or SourceUID.Substring(0, 1) = "0" Then

                    ' A source UID starting with "E" or "0" names an entity, so there is no source
                    ' attribute. Any other first character also leaves the result Nothing.
                    SourceAttribute = Nothing

                End If

            End If
        End Get
    End Property

    ''' <summary>
    ''' Scans the open models in frmPKMMain.PKMList and returns the first whose third property value
    ''' equals the path under case-sensitive String.Equals. It returns Nothing when none match.
    ''' </summary>
    Public Function findOpenedPKM(ByVal path As String, ByVal tMainForm As frmPKMMain) As ElbeVik.PKM
        Dim K As ElbeVik.PKM

        For Each K In frmPKMMain.PKMList
            If path.Equals(K.PropertyList(2).Value) Then
                findOpenedPKM = K
                Exit Function
            End If
        Next

        findOpenedPKM = Nothing
    End Function

End Class


''' <summary>
''' Global counterpart of KMLocalVar, built the same way from a reference node and the main form.
''' </summary>
Public Class KMGlobalVar
    Private tmainform As frmPKMMain
    Private Ref As ElbeVik.KMReference

    Public Sub New(ByVal ReferenceNode As ElbeVik.KMReference, ByVal MainForm As frmPKMMain)
        Ref = ReferenceNode
        tmainform = MainForm
    End Sub

    Public ReadOnly Property name()
        Get
            ' Drops only the first character of the UID, so "Xrate" gives "rate"; a missing
            ' reference throws here instead of returning "".
            Return Ref.UID.Substring(1)
        End Get
    End Property

    Public ReadOnly Property isSystemNamed() As Boolean
        Get
            If Ref Is Nothing Then
                Return False
            End If
            Return Ref.isSystemNamed
        End Get
    End Property

    Public ReadOnly Property UID()
        Get
            If Ref Is Nothing Then
                Return ""
            End If
            Return Ref.UID
        End Get
    End Property

    Public ReadOnly Property SourceUID()
        Get
            ' Unlike KMLocalVar, this reads the reference without a Nothing check, so SourceEntity
            ' and SourceAttribute also need a reference to be set.
            Return Ref.SourceUID
        End Get
    End Property

    Public ReadOnly Property Pathname()
        Get
            If Not Ref Is Nothing Then
                Return Ref.PathName
            Else : Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property SourceAttributeName()
        Get
            Dim tempName = SourceAttribute

            If tempName Is Nothing Then
                Return ""
            End If
            Return tempName.Name
        End Get
    End Property

    Public ReadOnly Property SourceFilePath()
        Get
            Dim nameLength As Integer

            Dim temppName As String
            temppName = Pathname

            If Pathname = "" Then Return "."
            If Pathname.substring(0, 1) = "." Then Return "."

            nameLength = Pathname.indexof("::")
            If nameLength < 0 Then Return "."

            Return Pathname.substring(0, nameLength)
        End Get
    End Property

    Public ReadOnly Property SourcePKM() As ElbeVik.PKM
        Get
            ' The path is computed once and reused, so Pathname is read a single time per call.
            Dim tempPath As Object = SourceFilePath
            Dim tMod As ElbeVik.PKM

            If tempPath = "." Then
                Return frmPKMMain.CurrentPKM
            End If

            tMod = findOpenedPKM(tempPath, tmainform)
            If tMod Is Nothing Then
                If System.IO.File.Exists(tempPath) Then
                    ' A model loaded here is new on every read and is not added to the open-model
                    ' list.
                    Return New ElbeVik.PKM(tempPath, False)
                Else
                    Return Nothing
                End If
            Else
                Return tMod
            End If
        End Get
    End Property

    Public ReadOnly Property SourceEntity() As ElbeVik.KMEntity
        Get
            If SourceUID = "" Then
                Return Nothing
            Else
                ' "A" resolves through an attribute to its parent entity; "E" or "0" looks the
                ' entity up directly; any other prefix returns Nothing.
                If SourceUID.Substring(0, 1) = "A" Then
                    Dim tMod As ElbeVik.PKM = SourcePKM
                    If tMod Is Nothing Then
                        Return Nothing
                    Else
                        Dim A As ElbeVik.KMEntAttribute
                        ' The direct source attribute is tried first, and the UID search from the
                        ' model root runs only if it is Nothing.
                        A = Ref.DirectSourceAttribute
                        'Prefered method of finding the source attribute
                        If A Is Nothing Then
                            A = FindAttributeFromUID(tMod.RootEntity, SourceUID)
                        End If

                        If Not A Is Nothing Then
                            ' If neither lookup finds the attribute, execution falls to End Get
                            ' and returns Nothing.
                            Return A.ParentObject
                        End If
                    End If
                ElseIf SourceUID.Substring(0, 1) = "E" Or SourceUID.Substring(0, 1) = "0" Then
                    Dim tMod As ElbeVik.PKM = SourcePKM
                    If tMod Is Nothing Then
                        Return Nothing
                    Else
                        Return FindEntFromUID(tMod.RootEntity, SourceUID)
                    End If
                Else
                    Return Nothing
                End If

            End If
        End Get
    End Property

    Public ReadOnly Property SourceAttribute() As ElbeVik.KMEntAttribute
        Get
            'Return the Source attribute of the global variable.  If there is no source attribute return nothing.
            Dim tMod = SourcePKM

            ' SourcePKM is evaluated again at each use rather than reusing tMod, so a model not
            ' already open can be loaded from disk more than once in one call.
            If SourcePKM Is Nothing Then
                Return Nothing
            ElseIf SourceUID = "" Then
                Return Nothing
            Else

                If SourceUID.Substring(0, 1) = "A" Then
                    ' Assigning to the property name sets the value returned at End Get.
                    SourceAttribute = Ref.DirectSourceAttribute

                    'Prefered method of finding the source attribute
                    If SourceAttribute Is Nothing Then
                        SourceAttribute = FindAttributeFromUID(SourcePKM.RootEntity, SourceUID)
                    End If

                ElseIf SourceUID.Substring(0, 1) = "E" Or SourceUID.Substring(0, 1) = "0" Then
                    ' Entity-sourced variables have no source attribute.
                    Return Nothing
                End If

            End If
        End Get
    End Property

    ''' <summary>
    ''' Same first-match scan as KMLocalVar.findOpenedPKM, comparing the path with each open model's
    ''' third property value.
    ''' </summary>
    Private Function findOpenedPKM(ByVal path As String, ByVal tMainForm As frmPKMMain) As ElbeVik.PKM
        Dim K As ElbeVik.PKM

        For Each K In frmPKMMain.PKMList
            If path.Equals(K.PropertyList(2).Value) Then
                Return K
            End If
        Next

        Return Nothing
    End Function


End Class
