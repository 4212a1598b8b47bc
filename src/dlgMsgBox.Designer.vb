<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class dlgMsgBox
   Inherits System.Windows.Forms.Form

   'Form remplace la méthode Dispose pour nettoyer la liste des composants.
   <System.Diagnostics.DebuggerNonUserCode()>
   Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      Try
         If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
         End If
      Finally
         MyBase.Dispose(disposing)
      End Try
   End Sub

   'Requise par le Concepteur Windows Form
   Private components As System.ComponentModel.IContainer

   <System.Diagnostics.DebuggerStepThrough()>
   Private Sub InitializeComponent()
      Me.btOK = New talriTec.zButton()
      Me.btOui = New talriTec.zButton()
      Me.btNon = New talriTec.zButton()
      Me.SuspendLayout()
      '
      'btOK
      '
      Me.btOK.BackColor = System.Drawing.Color.Transparent
      Me.btOK.Cursor = System.Windows.Forms.Cursors.Hand
      Me.btOK.Name = "btOK"
      Me.btOK.Size = New System.Drawing.Size(76, 23)
      Me.btOK.TabIndex = 0
      Me.btOK.zText = "OK"
      '
      'btOui
      '
      Me.btOui.BackColor = System.Drawing.Color.Transparent
      Me.btOui.Cursor = System.Windows.Forms.Cursors.Hand
      Me.btOui.Name = "btOui"
      Me.btOui.Size = New System.Drawing.Size(76, 23)
      Me.btOui.TabIndex = 1
      Me.btOui.zText = "Oui"
      '
      'btNon
      '
      Me.btNon.BackColor = System.Drawing.Color.Transparent
      Me.btNon.Cursor = System.Windows.Forms.Cursors.Hand
      Me.btNon.Name = "btNon"
      Me.btNon.Size = New System.Drawing.Size(76, 23)
      Me.btNon.TabIndex = 2
      Me.btNon.zText = "Non"
      '
      'dlgMsgBox
      '
      Me.BackColor = System.Drawing.Color.White
      Me.ClientSize = New System.Drawing.Size(420, 120)
      Me.Controls.Add(Me.btOK)
      Me.Controls.Add(Me.btOui)
      Me.Controls.Add(Me.btNon)
      Me.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
      Me.KeyPreview = True
      Me.Name = "dlgMsgBox"
      Me.ShowInTaskbar = False
      Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
      Me.Text = "melroNor"
      Me.ResumeLayout(False)

   End Sub

   Friend WithEvents btOK As zButton
   Friend WithEvents btOui As zButton
   Friend WithEvents btNon As zButton
End Class
