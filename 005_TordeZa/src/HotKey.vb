''' <summary>
''' Registers system-wide keyboard shortcuts for a form and, when one fires, raises HotKeyPressed
''' with the shortcut's ID and the text currently selected in the active window. Each ID string
''' becomes a global atom, and its value is the hotkey number given to RegisterHotKey. Two
''' dictionaries map ID to atom and atom to HotKeyObject. The constructor installs the class as a
''' message filter, so PreFilterMessage sees WM_HOTKEY, finds the entry from WParam and reads the
''' selection by sending Ctrl+C. RemoveHotKey undoes the registration, the atom and both map
''' entries.
''' </summary>
Public Class HotKey

    Implements System.Windows.Forms.IMessageFilter

    Private mForm As Form
    Private Const WM_HOTKEY As Integer = &H312

    ' DllImports
    Private Declare Function RegisterHotKey Lib "user32" (ByVal Hwnd As IntPtr, ByVal ID As Integer, ByVal Modifiers As Integer, ByVal Key As Integer) As Integer
    Private Declare Function UnregisterHotKey Lib "user32" (ByVal Hwnd As IntPtr, ByVal ID As Integer) As Integer
    Private Declare Function GlobalAddAtom Lib "kernel32" Alias "GlobalAddAtomA" (ByVal IDString As String) As Short
    Private Declare Function GlobalDeleteAtom Lib "kernel32" (ByVal Atom As Short) As Short


    ' Hotkey ist gedrückt
    Public Event HotKeyPressed(ByVal HotKeyID As String, ByVal text As String)

    ' Modifiers für die Control-Komninationen
    Enum ModKey
        ''' <summary>
        ''' Values are bit flags that can be combined, for example STRG Or SHIFT gives 6, and are
        ''' passed unchanged as the modifier mask to RegisterHotKey.
        ''' </summary>
        ALT = 1
        STRG = 2
        SHIFT = 4
        WIN = 8
    End Enum

    ' Eigene Datenstruktur für die HotKeys
    Public Class HotKeyObject
        Public Property HotKey As Keys
        Public Property Modifier As ModKey
        Public Property HotKeyID As String
        Public Property AtomID As Short

        Public Sub New(ByVal NewHotKey As Keys, ByVal NewModifier As ModKey, ByVal NewHotKeyID As String)
            HotKey = NewHotKey
            Modifier = NewModifier
            HotKeyID = NewHotKeyID
        End Sub
    End Class

    ''' <summary>
    ''' AddHotKey and RemoveHotKey fill and empty both maps together, so each atom key here has a
    ''' matching ID entry in mHotKeyIDList.
    ''' </summary>
    Private mHotKeyList As New Dictionary(Of Short, HotKeyObject)
    Private mHotKeyIDList As New Dictionary(Of String, Short)

    Public Sub New(ByVal OwnerForm As Form)
        ' Form merken!
        mForm = OwnerForm
        Application.AddMessageFilter(Me)
    End Sub

    Public Function AddHotKey(ByVal KeyCode As Keys, ByVal Modifiers As ModKey, ByVal HotKeyID As String) As Boolean
        Dim AtomID As Short

        Try
            ' Die HotKeyID darf nicht doppelt vorkommen
            If mHotKeyIDList.ContainsKey(HotKeyID) = True Then Exit Function

            AtomID = GlobalAddAtom(HotKeyID)
            mHotKeyIDList.Add(HotKeyID, AtomID)
            mHotKeyList.Add(AtomID, New HotKeyObject(KeyCode, Modifiers, HotKeyID))

            RegisterHotKey(mForm.Handle, AtomID, mHotKeyList(AtomID).Modifier, mHotKeyList(AtomID).HotKey)
            Return True
        Catch ex As Exception
            Logging.Save(ex, Me, MsgBoxStyle.Critical, Nothing)
        End Try
    End Function

    Public Sub RemoveHotKey(ByVal HotKeyID As String)
        Dim AtomID As Short

        Try
            If mHotKeyIDList.ContainsKey(HotKeyID) = False Then Exit Sub
            AtomID = mHotKeyIDList(HotKeyID)
            mHotKeyIDList.Remove(HotKeyID)
            mHotKeyList.Remove(AtomID)

            UnregisterHotKey(mForm.Handle, AtomID)
            GlobalDeleteAtom(AtomID)
        Catch ex As Exception
        End Try
    End Sub

    Private Function IMessageFilter_PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
        If m.Msg = WM_HOTKEY Then
            ' The function returns False by default, so the message still goes on to normal
            ' dispatch after the event is raised.
            RaiseEvent HotKeyPressed(mHotKeyList(CShort(m.WParam)).HotKeyID, GetCurrentMarkedtext(m.HWnd))
        End If
    End Function

    Private Function GetCurrentMarkedtext(ByVal hwnd As IntPtr)
        Dim newText As String = ""
        Try

            Dim bakText = Clipboard.GetText
            Dim start As Date = Date.Now
            Dim ts As New TimeSpan
            Dim isCorrectText As Boolean
            Do
                My.Computer.Keyboard.SendKeys("^{c}")
                newText = Clipboard.GetText
                ts = Date.Now - start
                ' ts.Seconds is only the seconds part, so the timeout ends the loop once 4 whole
                ' seconds have passed: at 3.9 s Seconds is 3 and copying continues. If the
                ' selection equals the old clipboard text, the loop runs until that point.
                isCorrectText = bakText <> newText OrElse ts.Seconds > 3
            Loop Until isCorrectText
            ' The earlier clipboard text is put back (none: the clipboard is cleared); the copied
            ' text is only returned.
            If bakText = "" Then Clipboard.Clear() Else Clipboard.SetText(bakText)

        Catch ex As Exception
            Logging.AddError(Me, ex, CType(-1, MsgBoxStyle), Nothing)
        End Try
        Return newText
    End Function

End Class
