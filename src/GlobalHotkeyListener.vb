''' <summary>
''' NativeWindow receives window messages once a handle is created or assigned.
''' </summary>
Public Class GlobalHotkeyListener
    Inherits NativeWindow

    Private windowHandle As Integer
    Private mwh As Threading.ManualResetEvent

    Private Declare Function RegisterHotKey Lib "user32" (ByVal hWnd As IntPtr, ByVal id As Integer, ByVal fsModifiers As Integer, ByVal vk As Integer) As Boolean
    Private Declare Function UnregisterHotKey Lib "user32" (ByVal hWnd As IntPtr, ByVal id As Integer) As Boolean
    Private Const WM_HOTKEY As Integer = &H312

    Public Event HotkeyPressed(ByVal sender As Object, ByVal e As HotkeyEventArgs)

    ''' <summary>
    ''' None of the arguments are stored.
    ''' </summary>
    Public Sub New(ByVal Id As Integer, ByVal fsModifiers As Integer, ByVal vkey As Integer, ByRef wh As Threading.ManualResetEvent)
        Me.CreateHandle(New CreateParams With {.Caption = ""})
        RegisterHotKey(Me.Handle, Id, fsModifiers, vkey)
        wh.Set()
    End Sub

    ''' <summary>
    ''' WM_HOTKEY carries the modifiers in the low word of lParam and the key in the high word.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = WM_HOTKEY Then
            Dim lParam As Integer = m.LParam.ToInt32
            RaiseEvent HotkeyPressed(Me, New HotkeyEventArgs(CType(lParam >> 16, Keys), CType(lParam And &HFFFF, HotkeyModifierDefinition)))
        End If
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Lets the listener go: the hotkey registered under hotId is undone with the handle.
    ''' (Mono's DestroyHandle throws for a NativeWindow that is not a control's.)
    ''' </summary>
    Public Overrides Sub ReleaseHandle()
        UnregisterHotKey(Me.Handle, hotId)
        MyBase.ReleaseHandle()
    End Sub
End Class
