''' <summary>
''' Event data for one hotkey press: the constructor stores the key and modifier flags taken from a
''' WM_HOTKEY message, and the two read-only properties return them unchanged.
''' </summary>
Public Class HotkeyEventArgs
    Inherits EventArgs

    Private mKey As System.Windows.Forms.Keys = Keys.KeyCode
    Private mModifier As HotkeyModifierDefinition
    Public ReadOnly Property Key() As System.Windows.Forms.Keys
        Get
            Key = Me.mKey
        End Get
    End Property
    Public ReadOnly Property Modifier() As HotkeyModifierDefinition
        Get
            Modifier = Me.mModifier
        End Get
    End Property


    Public Sub New(ByVal Key As System.Windows.Forms.Keys, ByVal Modifier As HotkeyModifierDefinition)
        Me.mKey = Key
        Me.mModifier = Modifier

    End Sub

End Class
