' Draws a custom flat button with a caption, an optional 16-pixel icon, and an optional second
' icon in a strip at the right edge, and raises zClick or zRightClick depending on where the press
' ends. Property setters and the mouse, focus and keyboard handlers only change private flags and
' call Refresh, and the Paint handler reads those flags to choose colours and positions. A press
' sets m_zHot, and a click is raised only if the release (mouse up or Space up) still finds m_zHot
' set. MouseMove keeps m_zImageRightFocused current so that MouseUp can tell which event to raise.
Imports System.Resources
Imports System.Windows.Forms.VisualStyles
Imports System.Drawing.Imaging


''' <summary>
''' ParentControlDesigner makes the designer treat the button as a container, and the default event
''' and property are the ones the designer picks when the control is double-clicked or selected.
''' </summary>
<System.ComponentModel.Designer("System.Windows.Forms.Design.ParentControlDesigner, System.Design", GetType(System.ComponentModel.Design.IDesigner))> _
<System.ComponentModel.DefaultEvent("zClick"), System.ComponentModel.DefaultProperty("zText")> Public Class zButton

    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so Paint always has a string to measure and
    ''' draw.
    ''' </summary>
    Private m_zText As String = ""   ' Local copy
    ''' <summary>
    ''' True while a left-button or Space press is in progress with the pointer inside the control;
    ''' releases raise a click only while it is True.
    ''' </summary>
    Private m_zHot As Boolean = False
    Private m_zEnabled As Boolean = True

    Private m_zBold As Boolean = False
    ''' <summary>
    ''' Shared font from modMessage used both to measure and to draw the caption; zBold swaps it,
    ''' and the control never creates or disposes it.
    ''' </summary>
    Private zFont As Drawing.Font = modMessage.zButtonFont

    ''' <summary>
    ''' Set by GotFocus and MouseEnter and cleared by LostFocus and MouseLeave, so hovering gives
    ''' the same colours as keyboard focus.
    ''' </summary>
    Private m_zHasFocus As Boolean = False
    ''' <summary>
    ''' True while the pointer is inside the right-hand strip; it decides whether MouseUp raises
    ''' zRightClick or zClick, and whether Paint highlights the strip.
    ''' </summary>
    Private m_zImageRightFocused As Boolean = False

    Private m_zImage As Image = Nothing
    Private m_zImageAlignment As eAlign = eAlign.Left

    ''' <summary>
    ''' When set, Paint reserves a strip at the right edge, draws a divider line, and shifts the
    ''' caption to make room.
    ''' </summary>
    Private m_zImageRight As Image = Nothing

    Sub New()
        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez le code d'initialisation après l'appel de InitializeComponent().
        Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer, True)
        ' Needed so that Load can set BackColor to Color.Transparent without raising an exception.
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        Me.UpdateStyles()
    End Sub

    'Flag;  Bouton Droits
    Public Event zClick()
    Public Event zRightClick()

    Enum eAlign
        Left = 0
        Middle = 1
        Right = 2
    End Enum

    Public Property zImage() As Image
        Get
            Return m_zImage
        End Get
        Set(ByVal value As Image)
            Try
                m_zImage = value
            Catch mcError As Exception
                m_zImage = Nothing
            End Try
            ' Each setter ends with Refresh, which repaints at once; Paint is the only place that
            ' reads these fields.
            Me.Refresh()
        End Set
    End Property

    Public Property zImageRight() As Image
        Get
            Return m_zImageRight
        End Get
        Set(ByVal value As Image)
            Try
                m_zImageRight = value

            Catch mcError As Exception
                m_zImageRight = Nothing
            End Try

            Me.Refresh()
        End Set
    End Property

    Public Property zImageAlignment() As eAlign
        Get
            Return m_zImageAlignment
        End Get
        Set(ByVal value As eAlign)
            m_zImageAlignment = value
            Me.Refresh()
        End Set
    End Property

    Public Property zBold() As Boolean
        Get
            Return m_zBold
        End Get
        Set(ByVal value As Boolean)
            m_zBold = value
            ' The caption is measured with the new font on the next paint, so switching to bold
            ' can move its centred position.
            If value = True Then
                zFont = modMessage.zButtonFontBold
            Else
                zFont = modMessage.zButtonFont
            End If

            Me.Refresh()
        End Set
    End Property

    Public Property zEnabled() As Boolean
        Get
            Return m_zEnabled
        End Get
        Set(ByVal value As Boolean)
            m_zEnabled = value
            ' Only the cursor changes here; each input handler checks m_zEnabled itself before
            ' reacting.
            If value Then
                Me.Cursor = Cursors.Hand
            Else
                Me.Cursor = Cursors.No
            End If
            Me.Refresh()
        End Set
    End Property

    Public Property zText() As String
        Get
            Return m_zText
        End Get
        Set(ByVal Value As String)
            m_zText = Value
            Me.Refresh()
        End Set
    End Property

    Private Sub zButton_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.BackColor = Color.Transparent
        ' The height is pinned to 23 here and again in Resize, which fits the 16-pixel icons drawn
        ' at y 3 or 4.
        Me.Height = 23
    End Sub

    Private Sub zButton_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

        Dim mcBorderPen As New Pen(Brushes.Black, 1.0F)
        Dim mcBorderPenF As New Pen(Brushes.Black, 1.0F)

        Dim mcBackF As Color = Nothing
        Dim mcBackG As Color = Nothing
        Dim mcTextBrush As New SolidBrush(Color.Black)
        Dim mcDivideA As New SolidBrush(Color.Black)

        ' Four looks are chosen in priority order: disabled, pressed (m_zHot), focused or hovered,
        ' then normal; mcBackG differs from mcBackF only in the pressed and hover cases.
        If m_zEnabled = True Then
            'Hot (Mouse is pressing on the button)
            If m_zHot Then
                mcBorderPen.Color = MySkin.FormActiveTitle2.Color
                mcBackF = MySkin.FormActiveTitle2.Color
                mcBackG = Color.FromArgb(128, 255, 255, 255)
                mcTextBrush.Color = MySkin.btTexteClick.Color
                'Has Focus and Mouse is not pressing on the button 
                'Or Mouse Hover Over
            ElseIf m_zHasFocus Then
                mcBorderPen.Color = MySkin.c_HVSepSel.Color
                mcBackF = Color.FromArgb(255, 255, 255)
                mcBackG = Color.FromArgb(128, MySkin.FormActiveTitle2.Color.R, MySkin.FormActiveTitle2.Color.G, MySkin.FormActiveTitle2.Color.B)
                mcTextBrush.Color = MySkin.btTexteNormal.Color
                'Normal state
            Else
                mcBorderPen.Color = Color.FromArgb(220, 220, 220)
                mcBackF = Color.FromArgb(255, 255, 255)
                mcBackG = mcBackF
                mcTextBrush.Color = MySkin.btTexteNormal.Color
            End If
 
            'Disabled state
        Else
            mcBorderPen.Color = Color.FromArgb(225, 225, 225)
            mcBackF = Color.FromArgb(225, 225, 225)
            mcBackG = mcBackF
            mcTextBrush.Color = MySkin.btTexteInactif.Color
        End If

        ' mcBackF is passed for both colour arguments below, so mcBackG never reaches the body and
        ' is used only for the right-strip highlight.
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        ''Draw the background and border
        DrawRoundedRectangle(e.Graphics, New Rectangle(0, 0, Me.Width, Me.Height), 6, mcBorderPen, mcBackF, mcBackF)

        ' For a width of 100 the divider is drawn at x 76, and while the pointer is over the strip
        ' the area from x 76 to 97, y 1 to Height-2, is filled with mcBackG.
        If m_zImageRight IsNot Nothing Then
            If m_zImageRightFocused Then
                mcDivideA.Color = mcBackG
                e.Graphics.FillRectangle(mcDivideA, Me.Width - 24, 1, 22, Me.Height - 3)
            End If

            mcBorderPenF.Color = mcBorderPen.Color
            e.Graphics.DrawLine(mcBorderPenF, Me.Width - 24, 0, Me.Width - 24, Me.Height)
        End If

        ' The default centres the caption: a width of 100 and a text width of 40 give (100-40)/2 =
        ' 30, converted to Integer; the Middle alignment keeps this value.
        Dim mcGap As Integer = (Me.Width - e.Graphics.MeasureString(m_zText, zFont).Width) / 2
        'Draw Bitmaps
        If m_zImage IsNot Nothing Then
            Select Case m_zImageAlignment
                Case eAlign.Left
                    If m_zImageRight IsNot Nothing Then
                        mcGap = (Me.Width - e.Graphics.MeasureString(m_zText, zFont).Width) / 2
                    Else
                        ' Shifts the caption right past the left icon: with width 100 and text 40,
                        ' 18 + (78-40)/2 = 18 + 19 = 37.
                        mcGap = 18 + ((Me.Width - 22) - e.Graphics.MeasureString(m_zText, zFont).Width) / 2
                    End If

                Case eAlign.Right
                    ' Centres the caption in the width left of the right 22 pixels: (78-40)/2 = 19
                    ' for the same numbers.
                    mcGap = ((Me.Width - 22) - e.Graphics.MeasureString(m_zText, zFont).Width) / 2
            End Select
        ElseIf m_zImageRight IsNot Nothing Then
            mcGap = ((Me.Width - 22) - e.Graphics.MeasureString(m_zText, zFont).Width) / 2
        End If

        'Draw Caption
        e.Graphics.DrawString(m_zText, zFont, mcTextBrush, mcGap, (Me.Height - e.Graphics.MeasureString(m_zText, zFont).Height) / 2)

        ' GrayScale
        Dim mcColorMatrix As New ColorMatrix(New Single()() _
        {New Single() {0.3F, 0.3F, 0.3F, 0, 0}, _
         New Single() {0.59F, 0.59F, 0.59F, 0, 0}, _
         New Single() {0.11F, 0.11F, 0.11F, 0, 0}, _
         New Single() {0, 0, 0, 1, 0}, _
         New Single() {0, 0, 0, 0, 1}})

        ' The matrix maps each pixel's red, green and blue to 0.3R + 0.59G + 0.11B in all three
        ' channels and leaves alpha unchanged, giving grey; it is applied only in the disabled
        ' branches.
        Dim mcAttributes As New ImageAttributes
        mcAttributes.SetColorMatrix(mcColorMatrix)

        If m_zImage IsNot Nothing Then
            Try
                Select Case m_zImageAlignment
                    Case eAlign.Left
                        If m_zEnabled Then
                            ' At x 6 the 16-pixel icon ends at x 22, inside the 18-pixel caption
                            ' offset used for Left alignment.
                            e.Graphics.DrawImage(m_zImage, 6, 3, 16, 16)
                        Else
                            e.Graphics.DrawImage(m_zImage, New Rectangle(6, 3, 16, 16), 0, 0, 16, 16, GraphicsUnit.Pixel, mcAttributes)
                        End If
                    Case eAlign.Middle
                        If m_zEnabled Then
                            e.Graphics.DrawImage(m_zImage, (Me.Width - 16) \ 2, 3, 16, 16)
                        Else
                            e.Graphics.DrawImage(m_zImage, New Rectangle((Me.Width - 16) / 2, 3, 16, 16), 0, 0, 16, 16, GraphicsUnit.Pixel, mcAttributes)
                        End If
                    Case eAlign.Right
                        If m_zEnabled Then
                            e.Graphics.DrawImage(m_zImage, Me.Width - 6 - m_zImage.Width, 3, 16, 16)
                        Else
                            e.Graphics.DrawImage(m_zImage, New Rectangle(Me.Width - 6 - m_zImage.Width, 3, 16, 16), 0, 0, 16, 16, GraphicsUnit.Pixel, mcAttributes)
                        End If
                End Select
            Catch mcError As Exception
            End Try
        End If

        ' The right icon is drawn at x Width-20, inside the strip that starts at the divider at
        ' Width-24.
        If m_zImageRight IsNot Nothing Then
            Try
                If m_zEnabled Then
                    e.Graphics.DrawImage(m_zImageRight, Me.Width - 20, 4, 16, 16)
                Else
                    e.Graphics.DrawImage(m_zImageRight, New Rectangle(Me.Width - 20, 4, 16, 16), 0, 0, 16, 16, GraphicsUnit.Pixel, mcAttributes)
                End If

            Catch mcError As Exception
            End Try
        End If

        'Cleanup
        mcBorderPenF.Dispose()
        ' The pens, brushes and attributes are created on each paint and released here; the font
        ' is shared and is not disposed.
        mcBorderPen.Dispose()
        mcTextBrush.Dispose()
        mcDivideA.Dispose()
        mcAttributes.Dispose()

    End Sub

    Private Sub zButton_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Any size change by the designer or a layout is undone in height only; the width stays
        ' free.
        Me.Height = 23
        Me.Refresh()
    End Sub

    Private Sub zButton_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp

        If m_zEnabled Then
            If e.Button = MouseButtons.Left Then
                ' A drag that leaves the control clears m_zHot in MouseMove, so releasing outside
                ' raises no event.
                If m_zHot Then
                    m_zHot = False
                    Me.Refresh()
                    ReleaseCapture()
                    'Flag;  Bouton Droits
                    If m_zImageRight IsNot Nothing And m_zImageRightFocused = True Then
                        RaiseEvent zRightClick()
                    Else
                        RaiseEvent zClick()
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Raises zClick from code while showing the pressed look: Refresh repaints at once, and the
    ''' 100 ms sleep keeps that look on screen before it is cleared.
    ''' </summary>
    Sub FireClick()
        If m_zEnabled Then
            m_zHot = True
            Me.Refresh()
            System.Threading.Thread.Sleep(100)

            m_zHot = False
            Me.Refresh()
            RaiseEvent zClick()
        End If
    End Sub

    Private Sub zButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        If m_zEnabled Then
            If e.Button = MouseButtons.Left Then
                m_zHasFocus = True
                m_zHot = True
                Me.Refresh()
                ' The 75 ms pause holds the UI thread so the pressed look painted by Refresh stays
                ' visible briefly.
                System.Threading.Thread.Sleep(75)
            End If
        End If
    End Sub

    Private Sub zButton_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        Dim mcRefresh As Boolean = False

        If m_zEnabled = True Then
            'Check if the mouse pointer is over special icon
            'Flag;  Bouton Droits
            If (e.X >= (Me.Width - 22)) And (e.X <= Me.Width) And ((e.Y > 0 And e.Y < Me.Height)) Then
                If m_zImageRightFocused = False Then
                    m_zImageRightFocused = True
                    mcRefresh = True
                End If
            Else
                If m_zImageRightFocused = True Then
                    m_zImageRightFocused = False
                    mcRefresh = True
                End If
            End If

            ' While the button is held, leaving the bounds clears m_zHot and coming back sets it
            ' again, so a press can be cancelled by dragging away.
            If e.Button = MouseButtons.Left Then
                If e.X < 0 Or e.Y < 0 Or e.X > Me.Width Or e.Y > Me.Height Then
                    If m_zHot Then
                        m_zHot = False
                        mcRefresh = True
                    End If
                Else
                    If m_zHot = False Then
                        m_zHot = True
                        mcRefresh = True
                    End If
                End If
            End If

            ' Repaints only when a flag actually changed, which avoids a full redraw on every
            ' mouse move.
            If mcRefresh Then Me.Refresh()
        End If
    End Sub

    'Flag;  Bouton Droits
    Private Sub zButton_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus
        ' No repaint here; the look updates on the next event that calls Refresh.
        m_zHasFocus = True
    End Sub

    Private Sub zButton_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LostFocus
        m_zHasFocus = False
        ' Clearing the strip flag stops the right strip staying highlighted after focus moves
        ' away.
        m_zImageRightFocused = False
        Me.Refresh()
    End Sub

    Private Sub zButton_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Space only presses the button while it has focus or hover; the matching KeyUp raises the
        ' click.
        If e.KeyCode = Keys.Space And m_zHasFocus Then
            If m_zEnabled Then
                m_zHot = True
                Me.Refresh()
            End If
        End If
    End Sub

    Private Sub zButton_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        If e.KeyCode = Keys.Space And m_zHasFocus Then
            If m_zEnabled Then
                ' A click is raised only if KeyDown or a mouse press set m_zHot first. Space
                ' raises zClick, never zRightClick.
                If m_zHot Then
                    e.Handled = True
                    m_zHot = False
                    Me.Refresh()
                    RaiseEvent zClick()
                End If
            End If
        End If
    End Sub

    'Flag;  Bouton Droits
    Private Sub zButton_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseEnter
        ' Hovering uses the focus flag, so the hover colours appear even when the control lacks
        ' keyboard focus.
        m_zHasFocus = True
        Me.Refresh()
    End Sub

    'Flag;  Bouton Droits
    Private Sub zButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseLeave
        ' Leaving with the mouse clears the focus flag even if the control still holds keyboard
        ' focus, so Space presses are ignored until focus or hover returns.
        m_zHasFocus = False
        m_zImageRightFocused = False
        Me.Refresh()
    End Sub

End Class
