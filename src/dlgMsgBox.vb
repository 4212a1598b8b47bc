''' <summary>
''' The program's message box, opened by modMessage.zMsgBox: a borderless window drawn with the
''' message colours, font and pen of modMessage. "|" in the message is a line break.
''' </summary>
Public Class dlgMsgBox

   ''' <summary>
   ''' Only YesNo is told apart here: it shows btOui and btNon, and any other MsgStyle shows btOK
   ''' alone. An IconStyle outside the four cases below, such as the OkOnly default, leaves m_Icone
   ''' Nothing, so no icon is drawn. MsgBoxMessage is read once, in Load, so it must be set before
   ''' the window is shown.
   ''' </summary>
   Public MsgStyle As MsgBoxStyle = MsgBoxStyle.OkOnly
   Public IconStyle As MsgBoxStyle = MsgBoxStyle.OkOnly
   Public MsgBoxMessage As String = ""

   Private m_Texte As String = ""
   Private m_Icone As Image = Nothing

   Private Sub dlgMsgBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

      Dim lHauteur As Integer

      ' A doubled bar, as in "a||b", gives an empty line between the two parts.
      m_Texte = Replace(MsgBoxMessage, "|", vbCrLf)

      Select Case IconStyle
         Case MsgBoxStyle.Information
            m_Icone = icoInformation
         Case MsgBoxStyle.Question
            m_Icone = icoQuestion
         Case MsgBoxStyle.Exclamation
            m_Icone = icoExclamation
         Case MsgBoxStyle.Critical
            m_Icone = icoCritical
      End Select

      Using g As Graphics = Me.CreateGraphics
         ' The measuring width, ClientSize.Width - 80, is the width of the text rectangle in
         ' Paint. The floor of 32 is the icon's height: a one-line text 15 high still gives
         ' lHauteur 32 and a client height of 108.
         lHauteur = Math.Max(32, CInt(g.MeasureString(m_Texte, MessageFont, Me.ClientSize.Width - 80).Height))
      End Using
      ' The 76 extra pixels hold the top margin and the button row, which is placed 38 below the
      ' measured text.
      Me.ClientSize = New Size(Me.ClientSize.Width, lHauteur + 76)

      Dim lYes As Boolean = (MsgStyle = MsgBoxStyle.YesNo)
      Me.btOK.Visible = Not lYes
      Me.btOui.Visible = lYes
      Me.btNon.Visible = lYes
      ' OK is centred. Oui ends 4 px left of the centre and Non starts 4 px right of it, which
      ' leaves an 8 px gap between them.
      Me.btOK.Location = New Point((Me.ClientSize.Width - Me.btOK.Width) \ 2, lHauteur + 38)
      Me.btOui.Location = New Point(Me.ClientSize.Width \ 2 - Me.btOui.Width - 4, lHauteur + 38)
      Me.btNon.Location = New Point(Me.ClientSize.Width \ 2 + 4, lHauteur + 38)

   End Sub

   Private Sub dlgMsgBox_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

      e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
      DrawRoundedRectangle(e.Graphics, New Rectangle(0, 0, Me.ClientSize.Width, Me.ClientSize.Height), 10, MessagePen, GradientColorMessage1, GradientColorMessage2)

      If m_Icone IsNot Nothing Then
         e.Graphics.DrawImage(m_Icone, 16, 16, 32, 32)
      End If

      Using lBrush As New SolidBrush(MessagePen.Color)
         ' x 64 leaves the 16 px margin and the 32 px icon plus a gap. The width matches the one
         ' measured in Load, so the text wraps the way it was measured.
         e.Graphics.DrawString(m_Texte, MessageFont, lBrush, New RectangleF(64, 20, Me.ClientSize.Width - 80, Me.ClientSize.Height - 60))
      End Using

   End Sub

   Private Sub btOK_zClick() Handles btOK.zClick
      ' On a form shown with ShowDialog, setting DialogResult closes it and hands this value back
      ' to the caller.
      Me.DialogResult = DialogResult.OK
   End Sub

   Private Sub btOui_zClick() Handles btOui.zClick
      Me.DialogResult = DialogResult.Yes
   End Sub

   Private Sub btNon_zClick() Handles btNon.zClick
      Me.DialogResult = DialogResult.No
   End Sub

End Class
