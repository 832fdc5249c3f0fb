''' <summary>
''' Form used to drag out a screen region: PrepareCap shows it on top, mouse down records the start
''' point, mouse move rebuilds and repaints the outline, and mouse up hides and closes the form,
''' stores the region in imgRect and asks Main to capture it to the next filename. When not started
''' by the hotkey, FinishCap also calls Main.waitForCapFinished.
''' </summary>
Public Class inVisibleCapWin
    ''' <summary>
    ''' True only between mouse down and mouse up, so moves without a pressed button draw nothing.
    ''' </summary>
    Dim start As Boolean = False
    Dim startX As Integer
    Dim startY As Integer

    Dim FromHotkey As Boolean

    Dim drawRect As Rectangle

    Public Sub PrepareCap(Optional ByVal isFromHotkey As Boolean = True)
        FromHotkey = isFromHotkey
        Me.Visible = True
        Me.TopMost = True
        Me.Activate()
    End Sub

    Public Sub FinishCap()
        Me.TopMost = False
        Me.Visible = False
        Me.Close()

        If FromHotkey = False Then
            Main.waitForCapFinished()
        End If
    End Sub


    Private Sub inVisibleCapWin_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        start = True

        Dim p As New Point
        ' Cursor.Position gives screen coordinates, the same space MouseMove uses for the other
        ' corner.
        p = Cursor.Position
        startX = p.X
        startY = p.Y

        Debug.Print("start: " & startX & "," & startY)

    End Sub

    Private Sub inVisibleCapWin_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        If start = True Then
            Dim p As New Point
            p = Cursor.Position

            drawRect = makeRectangle(startX, startY, p.X, p.Y)
            ' Invalidating the whole form erases the previous outline before the new one is
            ' painted.
            Me.Invalidate(New Rectangle(0, 0, Me.Width, Me.Height))
            Me.Invalidate(drawRect)


            Debug.Print(p.X & "," & p.Y)
        End If
    End Sub

    Private Sub inVisibleCapWin_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        start = False

        ' Runs before the size check, so a plain click still closes the form and notifies Main;
        ' hiding first also keeps the form out of the capture.
        FinishCap()

        ' A click without a drag selects no region, so nothing is captured.
        If drawRect.Width = 0 Or drawRect.Height = 0 Then Exit Sub

        Dim dst_file As String
        dst_file = makeup_Filename(Scr_num, Dir_Path, Prefix_fn, Subfix_fn)

        ' imgRect must be set before Cap_screen.
        imgRect = drawRect

        Debug.Print("draw at (" & imgRect.X & "," & imgRect.Y & ") (" & imgRect.Width & "x" & imgRect.Height & ")")

        Main.Cap_screen(dst_file, Subfix_fn)
    End Sub

    Private Sub inVisibleCapWin_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ' A 5-pixel black pen, disposed after each paint.
        Dim myPen As New Pen(Color.Black, 5)
        e.Graphics.DrawRectangle(myPen, drawRect)
        myPen.Dispose()
    End Sub

    Private Sub inVisibleCapWin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

End Class
