''' <summary>
''' Modifier flags of a hotkey, the fsModifiers values that RegisterHotKey takes.
''' </summary>
<Flags()> _
Public Enum HotkeyModifierDefinition
    Alt = 1
    Ctrl = 2
    Shift = 4
End Enum
