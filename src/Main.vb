''' <summary>
''' The settings window: shows and saves the settings of config.ini, and captures the chosen Area
''' to the next numbered file, from its button or the global hotkey.
''' </summary>
Public Class Main
    Private WithEvents hotkey As GlobalHotkeyListener

    Private Declare Function GetForegroundWindow Lib "user32" () As IntPtr
    Private Declare Function GetWindowRect Lib "user32" (ByVal hWnd As IntPtr, ByRef lpRect As RECT) As Boolean

    Private Structure RECT
        Public Left, Top, Right, Bottom As Integer
    End Structure

    Private Sub Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        get_Startup_path()
        load_default_if_needed()
        get_Config(Startup_path & "config.ini")

        For Each fmt As String In New String() {"jpg", "bmp", "gif", "png", "tif"}
            cboFormat.Items.Add(map_Format_to_Visual(fmt))
        Next
        show_Settings()
        register_Hotkey()
    End Sub

    Private Sub register_Hotkey()
        If hotkey IsNot Nothing Then hotkey.ReleaseHandle()
        hotkey = New GlobalHotkeyListener(hotId, hotfsModifiers, hotVkey, New Threading.ManualResetEvent(False))
        hotfsModifiers_reg = hotfsModifiers : hotVkey_reg = hotVkey
    End Sub

    Private Sub Main_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        hotkey.ReleaseHandle()
    End Sub

    Private Sub hotkey_HotkeyPressed(ByVal sender As Object, ByVal e As HotkeyEventArgs) Handles hotkey.HotkeyPressed
        Cap_Area(True)
    End Sub

    Private Sub show_Settings()
        Dim isAlt, isCtrl, isShift As Boolean
        Dim Keyname As String = ""

        txtDir.Text = Dir_Path
        txtPrefix.Text = Prefix_fn
        cboFormat.SelectedItem = map_Format_to_Visual(Subfix_fn)
        lblHotkey.Text = map_Modifier_to_Visual(hotfsModifiers, isAlt, isCtrl, isShift)
        chkAlt.Checked = isAlt : chkCtrl.Checked = isCtrl : chkShift.Checked = isShift
        map_vkey_to_Visual(hotVkey, Keyname)
        cboKey.SelectedItem = Keyname
        lblHotkey.Text &= Keyname
        rdoScreen.Checked = (Area = 1) : rdoForeground.Checked = (Area = 2) : rdoRegion.Checked = (Area = 3)
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If Not isFilename(txtPrefix.Text) Then
            MsgBox("The file name prefix is empty or holds one of \ / : * ? "" < > |", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dir_Path = Standardize_path(txtDir.Text)
        Prefix_fn = Trim(txtPrefix.Text)
        Subfix_fn = map_Visual_to_Format(cboFormat.Text)
        map_Visual_to_Modifier(hotfsModifiers, chkAlt.Checked, chkCtrl.Checked, chkShift.Checked)
        map_Visual_to_vkey(hotVkey, cboKey.Text)
        If rdoScreen.Checked Then Area = 1 Else If rdoForeground.Checked Then Area = 2 Else Area = 3

        set_Config(Startup_path & "config.ini")
        show_Settings()
        If hotfsModifiers <> hotfsModifiers_reg Or hotVkey <> hotVkey_reg Then register_Hotkey()
    End Sub

    Private Sub btnCapture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCapture.Click
        Cap_Area(False)
    End Sub

    ''' <summary>
    ''' Captures the chosen Area. Started by the button, Main hides until waitForCapFinished.
    ''' </summary>
    Public Sub Cap_Area(ByVal isFromHotkey As Boolean)
        If isFromHotkey = False Then
            Me.Visible = False
            Application.DoEvents() : Threading.Thread.Sleep(300)
        End If
        If Area = 3 Then
            inVisibleCapWin.PrepareCap(isFromHotkey)
            Exit Sub
        End If

        Dim dst_file As String
        dst_file = makeup_Filename(Scr_num, Dir_Path, Prefix_fn, Subfix_fn)
        If Area = 1 Then
            imgRect = Screen.PrimaryScreen.Bounds
        Else
            Dim r As RECT
            GetWindowRect(GetForegroundWindow(), r)
            imgRect = Rectangle.FromLTRB(r.Left, r.Top, r.Right, r.Bottom)
        End If
        Cap_screen(dst_file, Subfix_fn)

        If isFromHotkey = False Then waitForCapFinished()
    End Sub

    ''' <summary>
    ''' Brings Main back once the capture is saved: the overlay calls this before Cap_screen, and
    ''' the timer's first tick comes after Cap_screen's wait.
    ''' </summary>
    Public Sub waitForCapFinished()
        tmrCapFinished.Start()
    End Sub

    Private Sub tmrCapFinished_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrCapFinished.Tick
        tmrCapFinished.Stop()
        Me.Visible = True
        Me.Activate()
    End Sub

    ''' <summary>
    ''' Copies imgRect of the screen to dst_file in the format that Subfix_fn names.
    ''' </summary>
    Public Sub Cap_screen(ByVal dst_file As String, ByVal Subfix_fn As String)
        Dim fmt As Imaging.ImageFormat
        Select Case Subfix_fn
            Case "bmp" : fmt = Imaging.ImageFormat.Bmp
            Case "gif" : fmt = Imaging.ImageFormat.Gif
            Case "png" : fmt = Imaging.ImageFormat.Png
            Case "tif" : fmt = Imaging.ImageFormat.Tiff
            Case Else : fmt = Imaging.ImageFormat.Jpeg
        End Select

        ' Lets the windows under a hidden Main or overlay repaint before the screen is read.
        Application.DoEvents() : Threading.Thread.Sleep(300)
        Using bmp As New Bitmap(imgRect.Width, imgRect.Height), g As Graphics = Graphics.FromImage(bmp)
            g.CopyFromScreen(imgRect.Location, Point.Empty, imgRect.Size)
            ' Through System.IO, which maps the backslashes of Dir_Path under Mono.
            Using fs As New System.IO.FileStream(dst_file, System.IO.FileMode.Create)
                bmp.Save(fs, fmt)
            End Using
        End Using
    End Sub
End Class
