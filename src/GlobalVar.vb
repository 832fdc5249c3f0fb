' Shared settings read across the program: output filename parts and counter, hotkey codes, the
' capture rectangle and the startup path.
Imports System.Drawing.Imaging


Module GlobalVar
    Public Prefix_fn As String
    Public Dir_Path As String
    Public Subfix_fn As String
    Public Scr_num As Integer = 0

    Public hotfsModifiers As Integer
    Public hotVkey As Integer

    Public Area As Integer

    Public imgRect As System.Drawing.Rectangle

    Public Startup_path As String

    Public hotfsModifiers_reg As Integer
    Public hotVkey_reg As Integer
    Public hotId As Integer

End Module
