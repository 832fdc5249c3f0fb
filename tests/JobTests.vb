<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The jobs of the settings window, run through the program's own Main form on the X display.
''' Main reads and writes config.ini at Startup_path, the test host's folder here.
''' </summary>
Public Class JobTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets a new instance and so a new random temp folder that is never created here;
    ''' Settings points Dir_Path at it, so every test's numbering starts again at 001.
    ''' </summary>
    Private ReadOnly shots As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private main As JPG_capture.Main

    ''' <summary>
    ''' The file is written before Main is first shown because Main_Load reads config.ini when the
    ''' form loads. get_Startup_path must run first so that Startup_path names the test host's
    ''' folder. The default instance is closed in Dispose, so the next test gets a new form that
    ''' loads again.
    ''' </summary>
    Private Sub Open(ByVal config As String)
        get_Startup_path()
        File.WriteAllText(Startup_path & "config.ini", config)
        main = JPG_capture.My.MyProject.Forms.Main
        main.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' hotfsModifiers 2 is Ctrl and hotVkey 71 is Asc("G"), so the hotkey is ctrl+g; Area 1 is the
    ''' whole screen, 2 the foreground window and 3 a dragged region.
    ''' </summary>
    Private Function Settings(ByVal Area As Integer) As String
        Return "Dir_Path = " & shots & vbLf & "Prefix_fn = shot" & vbLf & "Subfix_fn = png" & vbLf &
            "hotfsModifiers = 2" & vbLf & "hotVkey = 71" & vbLf & "Area = " & Area
    End Function

    ''' <summary>
    ''' Keeps the message loop running until done returns True or the time runs out. It never fails
    ''' on a timeout, so callers assert the condition afterwards.
    ''' </summary>
    Private Shared Sub Pump(ByVal done As Func(Of Boolean), Optional ByVal seconds As Double = 10)
        Dim until As Date = Now.AddSeconds(seconds)
        Do Until done() OrElse Now > until
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>A red window at a known place, for checking what a capture holds.</summary>
    Private Shared Function Marker() As Form
        Dim f As New Form With {.BackColor = Color.Red, .FormBorderStyle = FormBorderStyle.None,
            .StartPosition = FormStartPosition.Manual, .ShowInTaskbar = False}
        f.Show()
        f.Bounds = New Rectangle(0, 0, 640, 480)
        ' With a condition that is never met, this only pumps for half a second so the marker is
        ' painted before any capture reads the screen.
        Pump(Function() False, 0.5)
        Return f
    End Function

    ''' <summary>
    ''' The names follow Settings: prefix "shot", a three-digit number and ".png", e.g. shot001.png.
    ''' </summary>
    Private Function Taken(ByVal n As String) As Boolean
        Return File.Exists(Path.Combine(shots, "shot" & n & ".png"))
    End Function

    ''' <summary>
    ''' The Bitmap holds the file open, so callers dispose it in a Using block.
    ''' </summary>
    Private Function Shot(ByVal n As String) As Bitmap
        Return New Bitmap(Path.Combine(shots, "shot" & n & ".png"))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closing Main raises FormClosed, which releases the global hotkey before the next test
        ' registers its own.
        main.Close()
        File.Delete(Startup_path & "config.ini")
    End Sub

    <Fact>
    Public Sub StartShowsTheSavedSettings()
        ' hotfsModifiers 5 is Alt (1) plus Shift (4), hotVkey 84 is "T", and Area 3 selects the
        ' region button.
        Open("Dir_Path = /tmp/x" & vbLf & "Prefix_fn = pic" & vbLf & "Subfix_fn = gif" & vbLf &
            "hotfsModifiers = 5" & vbLf & "hotVkey = 84" & vbLf & "Area = 3")

        ' The loaded directory is expected back with a trailing backslash.
        Assert.Equal("/tmp/x\", main.txtDir.Text)
        Assert.Equal("pic", main.txtPrefix.Text)
        Assert.Equal("GIF Image (*.gif)", main.cboFormat.Text)
        Assert.Equal("Alt + Shift + T", main.lblHotkey.Text)
        Assert.Equal({True, False, True}, {main.chkAlt.Checked, main.chkCtrl.Checked, main.chkShift.Checked})
        Assert.Equal("T", main.cboKey.Text)
        Assert.True(main.rdoRegion.Checked)
    End Sub

    <Fact>
    Public Sub SaveWritesConfigAndRefusesAnEmptyPrefix()
        Open(Settings(1))
        main.txtDir.Text = "/tmp/y"
        main.txtPrefix.Text = "pic"
        main.cboFormat.SelectedItem = "TIFF Image (*.tif)"
        main.chkAlt.Checked = True : main.chkCtrl.Checked = False
        main.cboKey.SelectedItem = "O"
        main.rdoForeground.Checked = True
        main.btnSave.PerformClick()

        get_Config(Startup_path & "config.ini")
        Assert.Equal({"/tmp/y\", "pic", "tif"}, {Dir_Path, Prefix_fn, Subfix_fn})
        ' The expected numbers are Alt = 1, Asc("O") = 79 and foreground = 2.
        Assert.Equal({1, 79, 2}, {hotfsModifiers, hotVkey, Area})
        Assert.Equal("Alt + O", main.lblHotkey.Text)

        ' The message box is answered by a timer, as the click waits for it.
        Dim config As String = File.ReadAllText(Startup_path & "config.ini")
        ' MsgBox is modal, so PerformClick does not return until the box closes. The timer ticks
        ' inside the box's own message loop, closes the first open form that is not Main and
        ' records its title.
        Dim shown As String = Nothing
        Dim answer As New Timer With {.Interval = 300}
        AddHandler answer.Tick, Sub()
                                    For Each f As Form In Application.OpenForms
                                        If f IsNot main Then shown = f.Text : f.Close() : Exit For
                                    Next
                                End Sub
        answer.Start()
        main.txtPrefix.Text = ""
        main.btnSave.PerformClick()
        answer.Dispose()
        Assert.NotNull(shown)
        ' btnSave_Click exits before set_Config and before any setting is assigned, so the file
        ' and Prefix_fn keep their earlier values.
        Assert.Equal(config, File.ReadAllText(Startup_path & "config.ini"))
        Assert.Equal("pic", Prefix_fn)
    End Sub

    <Fact>
    Public Sub CaptureSavesTheWholeScreenAsNumberedFiles()
        Open(Settings(1))
        Using Marker()
            main.btnCapture.PerformClick()
            ' Main hides at the start of Cap_Area and only reappears on tmrCapFinished's tick,
            ' which comes after the click has returned.
            Assert.False(main.Visible)
            Pump(Function() main.Visible)
            Assert.True(main.Visible)
            main.btnCapture.PerformClick()
        End Using

        ' The second capture goes to the next free number.
        Assert.True(Taken("002"))
        Using one As Bitmap = Shot("001")
            Assert.Equal(Screen.PrimaryScreen.Bounds.Size, one.Size)
            ' Point (150, 150) lies inside the 640×480 marker at the screen origin, so it is red
            ' only if the marker was on top when the screen was read.
            Assert.Equal(Color.Red.ToArgb, one.GetPixel(150, 150).ToArgb)
        End Using
    End Sub

    <Fact>
    Public Sub CaptureSavesTheForegroundWindow()
        Open(Settings(2))
        Using f As Form = Marker()
            ' The --sync flag waits until focus has moved, so GetForegroundWindow returns the
            ' marker and the expected size equals its bounds.
            Process.Start("xdotool", "windowfocus --sync " & f.Handle.ToString).WaitForExit()
            main.btnCapture.PerformClick()
        End Using

        Using one As Bitmap = Shot("001")
            Assert.Equal(New Size(640, 480), one.Size)
            Assert.Equal(Color.Red.ToArgb, one.GetPixel(10, 10).ToArgb)
        End Using
    End Sub

    <Fact>
    Public Sub CaptureSavesTheRegionDraggedOnTheOverlay()
        ' For Area 3, Cap_Area only hands over to the overlay's PrepareCap and returns. The drag
        ' then runs in a background shell that first waits one second for the overlay to show.
        Open(Settings(3))
        Using Marker()
            main.btnCapture.PerformClick()
            Dim p As Point = JPG_capture.My.MyProject.Forms.inVisibleCapWin.Location
            ' The drag goes from (20, 20) to (120, 100) relative to the overlay through a
            ' midpoint, which gives the expected 100×80 image with its centre at (50, 40).
            Process.Start("sh", String.Format("-c ""sleep 1; xdotool mousemove {0} {1}; sleep .3; xdotool mousedown 1; " &
                "sleep .3; xdotool mousemove {2} {3}; sleep .3; xdotool mousemove {4} {5}; sleep .3; xdotool mouseup 1""",
                p.X + 20, p.Y + 20, p.X + 70, p.Y + 60, p.X + 120, p.Y + 100))
            Pump(Function() Taken("001"))
            ' The file exists before Main is back, because the overlay calls waitForCapFinished
            ' before Cap_screen and the timer's first tick only comes later.
            Assert.False(main.Visible)
            Pump(Function() main.Visible)
            Assert.True(main.Visible)

            ' A click without a drag captures nothing and brings Main back.
            main.btnCapture.PerformClick()
            Process.Start("sh", String.Format("-c ""sleep 1; xdotool mousemove {0} {1} click 1""", p.X + 40, p.Y + 40))
            Pump(Function() main.Visible)
            Assert.True(main.Visible)
            Assert.False(Taken("002"))
        End Using

        Using one As Bitmap = Shot("001")
            Assert.Equal(New Size(100, 80), one.Size)
            Assert.Equal(Color.Red.ToArgb, one.GetPixel(50, 40).ToArgb)
        End Using
    End Sub

    <Fact>
    Public Sub HotkeyCapturesAndIsChangedBySave()
        Open(Settings(1))
        ' ctrl+g is the hotkey that Settings wrote. The hotkey path never hides Main, so it stays
        ' visible.
        Process.Start("xdotool", "key ctrl+g").WaitForExit()
        Pump(Function() Taken("001"))
        Assert.True(Taken("001"))
        Assert.True(main.Visible)

        ' Alt+Shift+T (5 and 84) differs from the registered hotkey, so Save registers the new one
        ' in its place.
        main.chkAlt.Checked = True : main.chkCtrl.Checked = False : main.chkShift.Checked = True
        main.cboKey.SelectedItem = "T"
        main.btnSave.PerformClick()
        Process.Start("xdotool", "key ctrl+g").WaitForExit()
        ' Only one second is given here, since the old hotkey is expected to do nothing.
        Pump(Function() Taken("002"), 1)
        Assert.False(Taken("002"))
        Process.Start("xdotool", "key alt+shift+t").WaitForExit()
        Pump(Function() Taken("002"))
        Assert.True(Taken("002"))
    End Sub
End Class
