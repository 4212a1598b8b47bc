Imports System.Runtime.InteropServices

Module modMessage
    Public Const SW_SHOW As Integer = 5
    Public Const SW_RESTORE As Integer = 9

    Public TheMessage As String

    Public StepMessage As Integer
    Public FormCapture As Bitmap
    Public CurrentAssembly As String

    Public Declare Function GetWindowThreadProcessId Lib "user32" (ByVal hWnd As IntPtr, ByVal lpdwProcessId As Integer) As Integer
    Public Declare Function AttachThreadInput Lib "user32" (ByVal idAttach As Integer, ByVal idAttachTo As Integer, ByVal fAttach As Integer) As Integer
    Public Declare Function GetForegroundWindow Lib "user32" () As IntPtr
    Public Declare Function SetForegroundWindow Lib "user32" (ByVal hWnd As IntPtr) As Integer
    Public Declare Function IsIconic Lib "user32" (ByVal hWnd As IntPtr) As Long
    Public Declare Function ShowWindow Lib "user32" (ByVal hWnd As IntPtr, ByVal nCmdShow As Integer) As Integer
    Public Declare Sub ReleaseCapture Lib "user32" ()
    Public Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

    Public icoInformation As Image = GetEmbeddedImage("icoInformation.png")
    Public icoQuestion As Image = GetEmbeddedImage("icoQuestion.png")
    Public icoCritical As Image = GetEmbeddedImage("icoCritical.png")
    Public icoExclamation As Image = GetEmbeddedImage("icoExclamation.png")

    Public zButtonFont As Font = New Font("Verdana", 8, FontStyle.Regular)
    Public zButtonFontBold As Font = New Font("Verdana", 8, FontStyle.Bold)

    Public Function GetEmbeddedImage(ByVal strName As String) As Image
        ' Extraction des images enregistrées dans Assembly
        Dim bt As Bitmap

        CurrentAssembly = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name.ToString
        ' The resource name is the assembly name, a dot and the file name. A missing resource
        ' makes New Bitmap throw. Because the icons are loaded by field initializers, that failure
        ' surfaces on the first use of this module.
        bt = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(CurrentAssembly & "." & strName))

        Return bt
    End Function

    ' capture screen à une coordonnée
    Public Function CaptureScreenImage(ByVal X As Integer, ByVal Y As Integer, ByVal Width As Integer, ByVal Height As Integer) As Bitmap
        Dim bt As Bitmap
        Dim gr As Graphics

        bt = New Bitmap(Width, Height)

        gr = Graphics.FromImage(bt)
        gr.CopyFromScreen(X, Y, 0, 0, New Size(Width, Height), CopyPixelOperation.SourceCopy)
        gr.Dispose()

        Return bt
    End Function

    Public Function ForceForegroundWindow(ByVal hWnd As IntPtr) As Boolean
        ' Afficher la fenêtre spécifiée en avant-plan
        Dim iForeThread As Long, iAppThread As Long
        Dim ret As Long

        If hWnd = GetForegroundWindow() Then Return True
        iForeThread = GetWindowThreadProcessId(GetForegroundWindow(), 0)
        iAppThread = GetWindowThreadProcessId(hWnd, 0)

        If iForeThread <> iAppThread Then
            ' Joining the input of the two threads lets SetForegroundWindow take effect from a
            ' thread that does not own the foreground. The threads are detached right after the
            ' call.
            AttachThreadInput(iForeThread, iAppThread, True)
            ret = SetForegroundWindow(hWnd)
            AttachThreadInput(iForeThread, iAppThread, False)
        Else
            ret = SetForegroundWindow(hWnd)
        End If

        If IsIconic(hWnd) Then
            ShowWindow(hWnd, SW_RESTORE)
        Else
            ShowWindow(hWnd, SW_SHOW)
        End If
        ' Only the SetForegroundWindow result is returned. The ShowWindow outcome is not part of
        ' it.
        Return (ret <> 0)

    End Function

    Public Sub MoveControl(ByRef cc As Object, ByVal Cmd As Integer)
        Select Case Cmd
            Case 2, 11, 15, 17
                ' The mouse capture held by the clicked control is released first, so that the
                ' system move or size loop can take over the mouse.
                ReleaseCapture()
                ' &HA1 is WM_NCLBUTTONDOWN, and Cmd is sent as the hit-test code: 2 moves the form
                ' as if its caption were dragged, 11 sizes from the right edge, 15 from the bottom
                ' and 17 from the bottom-right corner. Any other Cmd does nothing.
                SendMessage(cc.Handle.ToInt32, &HA1, Cmd, 0&)
        End Select
    End Sub

    ' <summary>
    ' Draw a rounded rectangle
    ' </summary>
    ''' <param name="gfx">Graphics object to draw with</param>
    ''' <param name="Bounds">Retangle to draw</param>
    ''' <param name="CornerRadius">The size of the curved corners</param>
    ''' <param name="DrawPen">The outline path of the rounded rectangle</param>
    ''' <param name="FillColor">The fill of the rounded rectangle</param>
    ''' <remarks>Begin at the top left, defined by the X and Y values of the retangle,
    ''' and draw a line to the right. DrawArc draws a curved corner from the end
    ''' of the last line, and curves it using the next four parameters, the
    ''' last being the angle through which it curves. DrawArc automatically
    ''' starts the curve at the end of the last line. The next line is drawn 
    ''' at the right edge, where X is the Right edge minus the CornerRadius. 
    ''' The next arc draws the bottom-right corner, and the next 
    ''' line draws the left edge of the bottom. The last arc draws the 
    ''' bottom-left corner to the starting point at the top-left of the retangle.
    ''' </remarks>
    Public Sub DrawRoundedRectangle(ByRef gfx As Graphics, ByVal Bounds As Rectangle, ByVal CornerRadius As Integer, ByVal DrawPen As Pen, ByVal FillColor1 As Color, ByVal FillColor2 As Color)
        Dim strokeOffset As Integer = Convert.ToInt32(System.Math.Ceiling(DrawPen.Width))

        ' A gradient brush cannot be built on a zero-sized rectangle, so width and height are
        ' raised to at least 1.
        If Bounds.Width < 1 Then
            Bounds.Width = 1
        End If
        If Bounds.Height < 1 Then
            Bounds.Height = 1
        End If
        ' The width is kept at least CornerRadius so the right arcs never start left of the left
        ' arcs.
        If (Bounds.Width < CornerRadius) Then
            Bounds.Width = CornerRadius
        End If

        Dim gp As New System.Drawing.Drawing2D.GraphicsPath()
        ' CornerRadius is the side of each arc's bounding box, and the -1 keeps the right and
        ' bottom arcs on the last pixel. With X=0, Width=100 and CornerRadius=10, the top-right
        ' arc box spans x 89 to 99.
        gp.AddArc(Bounds.X, Bounds.Y, CornerRadius, CornerRadius, 180, 90)
        gp.AddArc(Bounds.X + Bounds.Width - 1 - CornerRadius, Bounds.Y, CornerRadius, CornerRadius, 270, 90)
        gp.AddArc(Bounds.X + Bounds.Width - 1 - CornerRadius, Bounds.Y + Bounds.Height - 1 - CornerRadius, CornerRadius, CornerRadius, 0, 90)
        gp.AddArc(Bounds.X, Bounds.Y + Bounds.Height - 1 - CornerRadius, CornerRadius, CornerRadius, 90, 90)
        ' The gaps between the four arcs are closed with straight edges.
        gp.CloseAllFigures()
        Dim hue As New System.Drawing.Drawing2D.LinearGradientBrush(Bounds, FillColor1, FillColor2, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
        ' The fill is drawn before the outline so the pen stays visible on top.
        gfx.FillPath(hue, gp)
        gfx.DrawPath(DrawPen, gp)
        hue.Dispose()
        gp.Dispose()
    End Sub ' DrawRoundedRectangle


    Public Function zMsgBox(ByVal TheMessage As String, ByVal MsgStyle As MsgBoxStyle, Optional ByVal IconStyle As MsgBoxStyle = MsgBoxStyle.OkOnly) As MsgBoxResult
        Dim dlg As New dlgMsgBox
        Dim ThisParent As Form
        Dim Reply As DialogResult

        ' The active form is saved before the dialog opens, so focus can be returned to it
        ' afterwards.
        ThisParent = Form.ActiveForm

        dlg.MsgStyle = MsgStyle
        dlg.IconStyle = IconStyle
        dlg.MsgBoxMessage = TheMessage

        dlg.ShowDialog()
        dlg.Refresh()
        Application.DoEvents()

        Reply = dlg.DialogResult
        ' Any other result, such as DialogResult.None, leaves the return value at 0, which matches
        ' no named MsgBoxResult.
        Select Case Reply
            Case DialogResult.Abort
                zMsgBox = MsgBoxResult.Abort
            Case DialogResult.Cancel
                zMsgBox = MsgBoxResult.Cancel
            Case DialogResult.Ignore
                zMsgBox = MsgBoxResult.Ignore
            Case DialogResult.No
                zMsgBox = MsgBoxResult.No
            Case DialogResult.OK
                zMsgBox = MsgBoxResult.Ok
            Case DialogResult.Retry
                zMsgBox = MsgBoxResult.Retry
            Case DialogResult.Yes
                zMsgBox = MsgBoxResult.Yes
        End Select

        dlg.Dispose()

        ' When no form was active, ThisParent is Nothing and the failed Focus call is ignored.
        Try
            ThisParent.Focus()
        Catch ex As Exception

        End Try

    End Function

    Public GradientColorMessage1 As Color = System.Drawing.Color.FromArgb(216, 250, 216)
    Public GradientColorMessage2 As Color = System.Drawing.Color.FromArgb(170, 240, 170)
    Public MessageFont As Font = New System.Drawing.Font("Verdana", 9.0!, FontStyle.Regular)
    Public MessagePen As Pen = New System.Drawing.Pen(System.Drawing.Color.FromArgb(64, 64, 64))
    Public MessagePen1 As Pen = New System.Drawing.Pen(System.Drawing.Color.FromArgb(255, 160, 240, 160))
    Public MessagePen2 As Pen = New System.Drawing.Pen(System.Drawing.Color.FromArgb(255, 100, 220, 100))
    Public MessagePen3 As Pen = New System.Drawing.Pen(System.Drawing.Color.FromArgb(255, 50, 200, 50))

    Public P1 As PointF = New PointF(0.0, 0.0)
    Public P2 As PointF = New PointF(20.0, 0.0)
    Public P3 As PointF = New PointF(20.0, 20.0)
    Public P4 As PointF = New PointF(0.0, 20.0)
    ''' <summary>
    ''' PointF is a structure, so Poly holds copies of P1 to P4, and later changes to those fields
    ''' do not reach it.
    ''' </summary>
    Public Poly() As PointF = {P1, P2, P3, P4}

    Public MySkin As Skin = New Skin

End Module
