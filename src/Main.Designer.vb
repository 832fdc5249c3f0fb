<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtDir = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtPrefix = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboFormat = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkAlt = New System.Windows.Forms.CheckBox()
        Me.chkCtrl = New System.Windows.Forms.CheckBox()
        Me.chkShift = New System.Windows.Forms.CheckBox()
        Me.cboKey = New System.Windows.Forms.ComboBox()
        Me.lblHotkey = New System.Windows.Forms.Label()
        Me.rdoScreen = New System.Windows.Forms.RadioButton()
        Me.rdoForeground = New System.Windows.Forms.RadioButton()
        Me.rdoRegion = New System.Windows.Forms.RadioButton()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCapture = New System.Windows.Forms.Button()
        Me.tmrCapFinished = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Folder:"
        '
        'txtDir
        '
        Me.txtDir.Location = New System.Drawing.Point(80, 12)
        Me.txtDir.Name = "txtDir"
        Me.txtDir.Size = New System.Drawing.Size(260, 20)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Prefix:"
        '
        'txtPrefix
        '
        Me.txtPrefix.Location = New System.Drawing.Point(80, 40)
        Me.txtPrefix.Name = "txtPrefix"
        Me.txtPrefix.Size = New System.Drawing.Size(120, 20)
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 71)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Format:"
        '
        'cboFormat
        '
        Me.cboFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFormat.Location = New System.Drawing.Point(80, 68)
        Me.cboFormat.Name = "cboFormat"
        Me.cboFormat.Size = New System.Drawing.Size(160, 21)
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 100)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Hotkey:"
        '
        'chkAlt
        '
        Me.chkAlt.AutoSize = True
        Me.chkAlt.Location = New System.Drawing.Point(80, 98)
        Me.chkAlt.Name = "chkAlt"
        Me.chkAlt.Text = "Alt"
        '
        'chkCtrl
        '
        Me.chkCtrl.AutoSize = True
        Me.chkCtrl.Location = New System.Drawing.Point(130, 98)
        Me.chkCtrl.Name = "chkCtrl"
        Me.chkCtrl.Text = "Ctrl"
        '
        'chkShift
        '
        Me.chkShift.AutoSize = True
        Me.chkShift.Location = New System.Drawing.Point(185, 98)
        Me.chkShift.Name = "chkShift"
        Me.chkShift.Text = "Shift"
        '
        'cboKey
        '
        Me.cboKey.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKey.Items.AddRange(New Object() {"T", "G", "O"})
        Me.cboKey.Location = New System.Drawing.Point(245, 96)
        Me.cboKey.Name = "cboKey"
        Me.cboKey.Size = New System.Drawing.Size(45, 21)
        '
        'lblHotkey
        '
        Me.lblHotkey.AutoSize = True
        Me.lblHotkey.Location = New System.Drawing.Point(80, 125)
        Me.lblHotkey.Name = "lblHotkey"
        '
        'rdoScreen
        '
        Me.rdoScreen.AutoSize = True
        Me.rdoScreen.Location = New System.Drawing.Point(12, 155)
        Me.rdoScreen.Name = "rdoScreen"
        Me.rdoScreen.Text = "Whole screen"
        '
        'rdoForeground
        '
        Me.rdoForeground.AutoSize = True
        Me.rdoForeground.Location = New System.Drawing.Point(112, 155)
        Me.rdoForeground.Name = "rdoForeground"
        Me.rdoForeground.Text = "Foreground window"
        '
        'rdoRegion
        '
        Me.rdoRegion.AutoSize = True
        Me.rdoRegion.Location = New System.Drawing.Point(250, 155)
        Me.rdoRegion.Name = "rdoRegion"
        Me.rdoRegion.Text = "Region"
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(12, 190)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(100, 25)
        Me.btnSave.Text = "Save settings"
        '
        'btnCapture
        '
        Me.btnCapture.Location = New System.Drawing.Point(240, 190)
        Me.btnCapture.Name = "btnCapture"
        Me.btnCapture.Size = New System.Drawing.Size(100, 25)
        Me.btnCapture.Text = "Capture"
        '
        'tmrCapFinished
        '
        Me.tmrCapFinished.Interval = 500
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(352, 227)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.txtDir, Me.Label2, Me.txtPrefix, Me.Label3, Me.cboFormat, Me.Label4, Me.chkAlt, Me.chkCtrl, Me.chkShift, Me.cboKey, Me.lblHotkey, Me.rdoScreen, Me.rdoForeground, Me.rdoRegion, Me.btnSave, Me.btnCapture})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "Main"
        Me.Text = "JPGcapture"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtDir As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtPrefix As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboFormat As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkAlt As System.Windows.Forms.CheckBox
    Friend WithEvents chkCtrl As System.Windows.Forms.CheckBox
    Friend WithEvents chkShift As System.Windows.Forms.CheckBox
    Friend WithEvents cboKey As System.Windows.Forms.ComboBox
    Friend WithEvents lblHotkey As System.Windows.Forms.Label
    Friend WithEvents rdoScreen As System.Windows.Forms.RadioButton
    Friend WithEvents rdoForeground As System.Windows.Forms.RadioButton
    Friend WithEvents rdoRegion As System.Windows.Forms.RadioButton
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCapture As System.Windows.Forms.Button
    Friend WithEvents tmrCapFinished As System.Windows.Forms.Timer
End Class
