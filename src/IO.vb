' Keeps the program's settings in a "key = value" text file, builds unused numbered output file
' names and checks file names for characters Windows rejects. get_Startup_path must run first,
' because load_default_if_needed reads Startup_path; get_Config and set_Config share the same
' module-level setting variables.
Option Explicit On
Friend Module IO
    Sub load_default_if_needed()
        'If config.ini is not found, load the default setttings.
        If System.IO.File.Exists(Startup_path & "config.ini") = False Then
            Dir_Path = "C:\Lexer_trace\" : Prefix_fn = "lexer" : Subfix_fn = "jpg" : hotfsModifiers = HotkeyModifierDefinition.Ctrl : hotVkey = Asc("G")
            Area = 2 'foreground is the default
            ' Writing the defaults right away means later reads of config.ini find the file and
            ' load the same values.
            set_Config(Startup_path & "config.ini")
        End If
    End Sub

    Sub get_Startup_path() 'get the startup path of the program.
        Startup_path = Standardize_path(System.Windows.Forms.Application.StartupPath)
    End Sub

    Sub get_Config(ByVal Config_fn As String)
        'read the settings from the config file
        Dim Config_r As System.IO.StreamReader
        Dim Config_Line As String
        Dim Config_Var, Config_value As String

        Config_r = New System.IO.StreamReader(Config_fn)

        Config_Var = "" : Config_value = ""
        Do While Config_r.Peek <> -1
            Config_Line = Trim(Config_r.ReadLine)
            ' Lines without "=", or with an empty key or value, are skipped; unknown keys are
            ' ignored.
            If Break_line(Config_Line, Config_Var, Config_value) Then
                Select Case Config_Var
                    Case "Dir_Path" : Dir_Path = Standardize_path(Config_value)
                    Case "Prefix_fn" : Prefix_fn = Config_value
                    Case "Subfix_fn" : Subfix_fn = Config_value
                    ' Val reads only the leading number, so a non-numeric value becomes 0.
                    Case "hotfsModifiers" : hotfsModifiers = CInt(Val(Config_value))
                    Case "hotVkey" : hotVkey = CInt(Val(Config_value))
                    Case "Area" : Area = CInt(Val(Config_value))
                End Select
            End If
        Loop
        Config_r.Close()
    End Sub

    Sub set_Config(ByVal Config_fn As String)
        Dim Config_w As System.IO.StreamWriter = New System.IO.StreamWriter(Config_fn)

        ' Each line uses the "key = value" layout that Break_line splits when get_Config reads the
        ' file back.
        Config_w.WriteLine("Dir_Path" & " = " & Dir_Path)
        Config_w.WriteLine("Prefix_fn" & " = " & Prefix_fn)
        Config_w.WriteLine("Subfix_fn" & " = " & Subfix_fn)

        Config_w.WriteLine("hotfsModifiers" & " = " & hotfsModifiers)
        Config_w.WriteLine("hotVkey" & " = " & hotVkey)

        Config_w.WriteLine("Area" & " = " & Area)
        Config_w.Close()
        Config_w.Dispose()
    End Sub

    Function Break_line(ByVal Line As String, ByRef Vars As String, ByRef Values As String) As Boolean

        Dim EqPos As Integer

        EqPos = InStr(Line, "=")
        If EqPos < 1 Then
            Vars = "" : Values = ""
            Break_line = False
            Exit Function
        End If
        Vars = Trim(Left(Line, EqPos - 1))
        ' Example: in "Area = 2", EqPos is 6, Left takes "Area " and Right takes the last 2
        ' characters " 2", which trim to "Area" and "2". Only the first "=" splits the line, so a
        ' value may itself contain "=".
        Values = Trim(Right(Line, Len(Line) - EqPos))

        If Line = "" Or Vars = "" Or Values = "" Then
            Break_line = False
        Else
            Break_line = True
        End If
    End Function

    Function Standardize_path(ByVal aPath As String) As String
        'Add '\' at the end of aPath if is not there.
        If Right(aPath, 1) <> "\" Then
            ' "C:\out" becomes "C:\out\", so names can be added directly.
            Standardize_path = aPath + "\"
        Else
            Standardize_path = aPath
        End If
    End Function

    Function makeup_Filename(ByRef Scr_num As Integer, ByVal Dir_Path As String, ByVal Prefix_fn As String, ByVal Subfix_fn As String) As String
        Dim S_fn As String

        Dir_Path = Standardize_path(Dir_Path)

        If Not System.IO.Directory.Exists(Dir_Path) Then
            System.IO.Directory.CreateDirectory(Dir_Path)
            ' A newly created directory is empty, so numbering starts again at 1.
            Scr_num = 0
        End If

NEXT_FILE:
        If Scr_num < 0 Then
            Stop
        End If
        ' Scr_num is ByRef, so the caller's counter keeps the number used. Example: from 4, if
        ' lexer005.jpg exists, the result is lexer006.jpg.
        Scr_num = Scr_num + 1
        S_fn = Dir_Path & Prefix_fn
        ' Numbers are padded to three digits; from 1000 on they simply grow longer.
        S_fn = S_fn & Format(Scr_num, "000")
        S_fn = S_fn & "." & Subfix_fn
        If (System.IO.File.Exists(S_fn)) Then GoTo NEXT_FILE

        makeup_Filename = S_fn

    End Function

    Function isFilename(ByVal Filename As String) As Boolean
        Dim i As Integer

        Filename = Trim(Filename)
        ' An empty or all-space name runs no loop and returns False.
        For i = 0 To Len(Filename) - 1
            Select Case Filename(i)
                Case "\"c, "/"c, ":"c, "*"c, "?"c, """"c, "<"c, ">"c, "|"c
                    isFilename = False
                    Exit For
                Case Else
                    isFilename = True
            End Select
        Next i
    End Function
End Module
