''' <summary>
''' Converts between stored codes and the text shown to the user, each pair inverse of the other:
''' image extensions to dialog labels, modifier bit values to checkbox flags and labels, and a few
''' key codes to letters. makeRectangle turns the two corners of a mouse drag into a rectangle with
''' positive size for the capture window.
''' </summary>
Module general

    Public Function map_Format_to_Visual(ByVal srcSubfix As String) As String
        Select Case srcSubfix
            Case "jpg"
                Return "JPEG Image (*.jpg)"
            Case "bmp"
                Return "Windows Bitmap (*.bmp)"
            Case "gif"
                Return "GIF Image (*.gif)"
            Case "png"
                Return "PNG Image (*.png)"
            Case "tif"
                Return "TIFF Image (*.tif)"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Takes the last four characters, then the first three of those, so "PNG Image (*.png)" gives
    ''' "png)" and then "png"; this depends on labels ending in a three-letter extension and a
    ''' closing parenthesis.
    ''' </summary>
    Public Function map_Visual_to_Format(ByVal srcFormat As String) As String
        Dim buf As String

        buf = Microsoft.VisualBasic.Right(srcFormat, 4)
        Return Left(buf, 3)
    End Function

    ''' <summary>
    ''' Reads srcModifier as bits 1 Alt, 2 Ctrl, 4 Shift; for example 6 sets isCtrl and isShift and
    ''' returns "Ctrl + Shift + ". Any value outside 1 to 7, including 0, leaves all flags False and
    ''' returns an empty string.
    ''' </summary>
    Public Function map_Modifier_to_Visual(ByVal srcModifier As Integer, ByRef isAlt As Boolean, ByRef isCtrl As Boolean, ByRef isShift As Boolean)
        isAlt = False : isCtrl = False : isShift = False

        Select Case srcModifier
            Case 1
                isAlt = True
                Return "Alt + "
            Case 2
                isCtrl = True
                Return "Ctrl + "
            Case 3
                isAlt = True : isCtrl = True
                Return "Alt + Ctrl + "
            Case 4
                isShift = True
                Return "Shift + "
            Case 5
                isAlt = True : isShift = True
                Return "Alt + Shift + "
            Case 6
                isCtrl = True : isShift = True
                Return "Ctrl + Shift + "
            Case 7
                isAlt = True : isCtrl = True : isShift = True
                Return "Alt + Ctrl + Shift + "
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Rebuilds the bit value by adding one HotkeyModifierDefinition flag per checked box, so no
    ''' boxes checked gives 0.
    ''' </summary>
    Public Sub map_Visual_to_Modifier(ByRef srcModifier As Integer, ByVal isAlt As Boolean, ByVal isCtrl As Boolean, ByVal isShift As Boolean)
        srcModifier = 0

        If isAlt = True Then srcModifier += HotkeyModifierDefinition.Alt
        If isCtrl = True Then srcModifier += HotkeyModifierDefinition.Ctrl
        If isShift = True Then srcModifier += HotkeyModifierDefinition.Shift
    End Sub



    Public Sub map_vkey_to_Visual(ByVal srcVkey As Integer, ByRef Keyname As String)
        ' Only T, G and O are known. Any other code leaves Keyname unchanged.
        Select Case srcVkey
            Case Keys.T
                Keyname = "T"
            Case Keys.G
                Keyname = "G"
            Case Keys.O
                Keyname = "O"
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' A name other than T, G or O leaves srcVkey as the caller passed it.
    ''' </summary>
    Public Sub map_Visual_to_vkey(ByRef srcVkey As Integer, ByVal Keyname As String)
        Select Case Keyname
            Case "T"
                srcVkey = Keys.T
            Case "G"
                srcVkey = Keys.G
            Case "O"
                srcVkey = Keys.O
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Orders each axis so the drag can go in any direction: start (300,200) and end (100,250) give
    ''' X 100, Y 200, width 200, height 50. Equal points give zero size.
    ''' </summary>
    Public Function makeRectangle(ByVal stX As Integer, ByVal stY As Integer, ByVal endX As Integer, ByVal endY As Integer) As System.Drawing.Rectangle
        Dim rect As New System.Drawing.Rectangle()

        If stX > endX Then
            rect.X = endX
        Else
            rect.X = stX
        End If
        If stY > endY Then
            rect.Y = endY
        Else
            rect.Y = stY
        End If
        
        rect.Width = Math.Abs(endX - stX)
        rect.Height = Math.Abs(endY - stY)

        Return rect
    End Function

End Module
