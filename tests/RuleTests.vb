''' <summary>
''' The rules that the jobs rest on: config.ini and its defaults, the file numbering, the prefix
''' check and the mappings between settings and controls.
''' </summary>
Public Class RuleTests
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    <Fact>
    Public Sub DefaultsAreWrittenOnlyWhenThereIsNoConfig()
        Directory.CreateDirectory(dir)
        ' With no config.ini in the new folder, defaults get written there. The globals are then
        ' cleared so the asserted values can only come from the file.
        Startup_path = Standardize_path(dir)
        load_default_if_needed()
        Dir_Path = "" : Prefix_fn = "" : Subfix_fn = "" : hotfsModifiers = 0 : hotVkey = 0 : Area = 0
        get_Config(Startup_path & "config.ini")
        Assert.Equal({"C:\Lexer_trace\", "lexer", "jpg"}, {Dir_Path, Prefix_fn, Subfix_fn})
        Assert.Equal({2, 71, 2}, {hotfsModifiers, hotVkey, Area})

        File.WriteAllText(Startup_path & "config.ini", "Prefix_fn = mine")
        ' Once a config exists, it is left exactly as it is.
        load_default_if_needed()
        Assert.Equal("Prefix_fn = mine", File.ReadAllText(Startup_path & "config.ini"))
    End Sub

    <Fact>
    Public Sub ConfigTakesKeyValueLinesAndSkipsTheRest()
        Directory.CreateDirectory(dir)
        ' The test expects a value to keep everything after its first "=", lines without a known
        ' key to be skipped, an empty value to leave the setting unchanged, and a non-numeric Area
        ' to read as 0.
        File.WriteAllText(dir & "/config.ini", "Prefix_fn = a=b" & vbLf & "no key" & vbLf & "Subfix_fn =" & vbLf &
            "Unknown = 1" & vbLf & "Area = x")
        Subfix_fn = "png" : Area = 3
        get_Config(dir & "/config.ini")
        Assert.Equal("a=b", Prefix_fn)
        Assert.Equal("png", Subfix_fn)
        Assert.Equal(0, Area)
    End Sub

    <Fact>
    Public Sub NumbersRestartInANewFolderAndSkipTakenNames()
        ' n is passed ByRef and starts at 7. In a folder that does not exist yet, the folder is
        ' created and numbering still starts at 001.
        Dim n As Integer = 7
        Assert.Equal(dir & "\lexer001.jpg", makeup_Filename(n, dir, "lexer", "jpg"))
        Assert.True(Directory.Exists(dir))

        ' With 002 and 003 taken, the next name is 004, and n is left at 4.
        File.WriteAllText(dir & "/lexer002.jpg", "") : File.WriteAllText(dir & "/lexer003.jpg", "")
        Assert.Equal(dir & "\lexer004.jpg", makeup_Filename(n, dir, "lexer", "jpg"))
        Assert.Equal(4, n)
    End Sub

    <Fact>
    Public Sub PrefixIsRefusedWhenEmptyOrHoldingAReservedCharacter()
        ' A prefix of only blanks counts as empty.
        Assert.False(isFilename(" "))
        Assert.False(isFilename("lex:er"))
        Assert.True(isFilename("lexer"))
    End Sub

    <Fact>
    Public Sub MappingsGoBothWays()
        For Each fmt As String In {"jpg", "bmp", "gif", "png", "tif"}
            Assert.Equal(fmt, map_Visual_to_Format(map_Format_to_Visual(fmt)))
        Next
        ' Values 1 to 7 cover every combination of the three modifier flags.
        For m As Integer = 1 To 7
            Dim isAlt, isCtrl, isShift As Boolean, back As Integer
            map_Modifier_to_Visual(m, isAlt, isCtrl, isShift)
            map_Visual_to_Modifier(back, isAlt, isCtrl, isShift)
            Assert.Equal(m, back)
        Next
        For Each Keyname As String In {"T", "G", "O"}
            Dim vkey As Integer, back As String = ""
            map_Visual_to_vkey(vkey, Keyname)
            map_vkey_to_Visual(vkey, back)
            ' The key code is the letter's character code, e.g. "G" gives 71.
            Assert.Equal(Asc(Keyname), vkey)
            Assert.Equal(Keyname, back)
        Next
    End Sub
End Class
