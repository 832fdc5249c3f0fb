''' <summary>
''' NativeWindow receives window messages once a handle is created or assigned.
''' </summary>
Public Class GlobalHotkeyListener
    Inherits NativeWindow

    Private windowHandle As Integer
    Private mwh As Threading.ManualResetEvent


    ''' <summary>
    ''' None of the arguments are stored.
    ''' </summary>
    Public Sub New(ByVal Id As Integer, ByVal fsModifiers As Integer, ByVal vkey As Integer, ByRef wh As Threading.ManualResetEvent)

    End Sub
End Class
