Public Class IeApi

#Region " IE bits retrieval API "

    Private Const GW_CHILD As Integer = 5
    Private Const GW_HWNDNEXT As Integer = 2
    Private Const GWL_STYLE As Integer = (-16)
    Private Const WS_VISIBLE As Integer = &H10000000
    Private Const WM_GETTEXT As Integer = &HD
    Private Const WM_GETTEXTLENGTH As Integer = &HE
    ''' <summary>
    ''' The buffer size given to Win32 includes the terminating null, so class names and captions
    ''' stop at 254 characters.
    ''' </summary>
    Private Const MAX_LEN As Integer = 255

    Private Declare Function GetClassNameA Lib "user32.dll" _
      (ByVal hWnd As Integer, _
      ByVal lpClassname As System.Text.StringBuilder, _
      ByVal nMaxCount As Integer) _
    As Integer

    Private Declare Function GetWindow Lib "user32.dll" _
      (ByVal hWnd As Integer, _
      ByVal wCmd As Integer) _
      As Integer

    Private Declare Function GetWindowTextA Lib "user32.dll" _
      (ByVal hWnd As Integer, _
       ByVal lpString As System.Text.StringBuilder, _
       ByVal cch As Integer) _
       As Integer

    Private Declare Function GetDesktopWindow Lib "user32.dll" _
       () As Integer

    Private Declare Function GetWindowLongA Lib "user32.dll" _
      (ByVal hWnd As Integer, _
       ByVal nIndex As Integer) _
       As Integer

    Private Declare Function FindWindowExA Lib "user32.dll" ( _
        ByVal hWnd1 As Integer, _
        ByVal hWnd2 As Integer, _
        ByVal lpsz1 As String, _
        ByVal lpsz2 As String) As Integer


    Private Declare Function SendMessageA Lib "user32" ( _
        ByVal hWnd As Integer, _
        ByVal wMsg As Integer, _
        ByVal wParam As Integer, _
        ByVal lParam As String) As Integer

    Const mconIE_CLASS As String = "CabinetWClass"
    Const IEWND_CLASS_FRAME As String = "IEFrame"

    Const mconIE_EDIT As String = "Edit"
    Const mconIE_WORKERW As String = "WorkerW"
    Const mconIE_REBAR As String = "ReBarWindow32"
    Const mconIE_ADDRESSBAND As String = "Address Band Root"
    Const mconIE_COMBO As String = "ComboBox"
    Const mconIE_COMBOEx As String = "ComboBoxEx32"
    Const mconCAPTION As String = " - Microsoft Internet Explorer"

    ''' <summary>
    ''' Refresh clears and refills this same instance, so a reference taken from IeWindows sees
    ''' every refresh.
    ''' </summary>
    Private _ieWindows As New List(Of IE_WINDOW_INFO1)


#End Region

    Public ReadOnly Property IeWindows() As List(Of IE_WINDOW_INFO1)
        Get
            Return _ieWindows
        End Get
    End Property

    Private Function GetClassName(ByVal hWnd As Integer) As String

        ' Create a new, blank string builder object that will store the
        ' class name.
        ' Also declare a local variable that will store the number of
        ' characters that are returned by GetClassNameA.
        Dim sb As New System.Text.StringBuilder("", MAX_LEN)
        Dim length As Integer

        ' Attempt to get the class name from the specified window handle.
        length = GetClassNameA(hWnd, sb, MAX_LEN)

        Return sb.ToString

    End Function

    Private Function GetCaption(ByVal hWnd As Integer) As String

        Dim sb As New System.Text.StringBuilder("", MAX_LEN)
        Dim length As Integer

        length = GetWindowTextA(hWnd, sb, MAX_LEN)

        ' Keeps the text before the last "-", e.g. "News - Internet Explorer" gives "News"; with
        ' no "-", LastIndexOf returns -1 and Substring throws.
        Return sb.ToString.Substring(0, sb.ToString.LastIndexOf("-")).Trim
    End Function

    ''' <summary>
    ''' Enumerates top-level windows in Z-order, keeping only visible windows of class "IEFrame".
    ''' </summary>
    Public Sub Refresh()
        _ieWindows.Clear()

        'Loop through all the top-level windows in an attempt to locate the "IEFrame" Internet Explorer windows.
        Dim hWnd As Integer = GetWindow(GetDesktopWindow(), GW_CHILD)
        While Not hWnd = 0

            Dim style As Integer = GetWindowLongA(hWnd, GWL_STYLE)
            Dim ieHandle As Integer
            Dim caption As String
            Dim text As String

            ' A non-zero And result converts to True, so only the WS_VISIBLE bit decides.
            If (style And WS_VISIBLE) Then
                Dim cn As String = GetClassName(hWnd)
                Select Case cn
                    Case IEWND_CLASS_FRAME
                        ' Runs before the address lookup, so an exception here ends the whole
                        ' refresh.
                        caption = GetCaption(hWnd)

                        ' Each step descends one level toward the address edit box; a missing
                        ' level leaves 0 and the window is left out of the list.
                        ieHandle = FindWindowExA(hWnd, 0, mconIE_WORKERW, vbNullString)
                        If ieHandle > 0 Then ieHandle = FindWindowExA(ieHandle, 0, mconIE_REBAR, vbNullString)
                        If ieHandle > 0 Then ieHandle = FindWindowExA(ieHandle, 0, mconIE_ADDRESSBAND, vbNullString)
                        If ieHandle > 0 Then ieHandle = FindWindowExA(ieHandle, 0, mconIE_COMBOEx, vbNullString)
                        If ieHandle > 0 Then ieHandle = FindWindowExA(ieHandle, 0, mconIE_COMBO, vbNullString)
                        If ieHandle > 0 Then ieHandle = FindWindowExA(ieHandle, 0, mconIE_EDIT, vbNullString)

                        If ieHandle > 0 Then
                            Dim length As Integer = SendMessageA(ieHandle, WM_GETTEXTLENGTH, 0, 0)
                            text = New String(" "c, length) 'Allocate some space for the control's text.
                            ' wParam is the buffer size including the terminating null, one more
                            ' than the reported text length.
                            length = SendMessageA(ieHandle, WM_GETTEXT, length + 1, text) 'Retrieve the text from the control.
                            Dim ietag As IE_WINDOW_INFO1
                            ietag.Caption = caption
                            ietag.URL = text
                            _ieWindows.Add(ietag)
                        End If


                End Select
            End If

            'Retrieve the handle to the next child window at the top level of the desktop.
            hWnd = GetWindow(hWnd, GW_HWNDNEXT)
            'Continue seeking top-level windows of class "IEFrame" until we reach the end of the desktop windows in the Z-order.

        End While
    End Sub

End Class

' IeApi
