<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class dlgFin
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

   'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
   'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
   'Ne la modifiez pas à l'aide de l'éditeur de code.
   <System.Diagnostics.DebuggerStepThrough()>
   Private Sub InitializeComponent()
      Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgFin))
      Me.Label1 = New System.Windows.Forms.Label()
      Me.Label2 = New System.Windows.Forms.Label()
      Me.Label3 = New System.Windows.Forms.Label()
      Me.ZButton1 = New talriTec.zButton()
      Me.Label4 = New System.Windows.Forms.Label()
      Me.SuspendLayout()
      '
      'Label1
      '
      Me.Label1.AutoSize = True
      Me.Label1.BackColor = System.Drawing.Color.Transparent
      Me.Label1.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label1.ForeColor = System.Drawing.Color.White
      Me.Label1.Location = New System.Drawing.Point(67, 153)
      Me.Label1.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
      Me.Label1.Name = "Label1"
      Me.Label1.Size = New System.Drawing.Size(335, 16)
      Me.Label1.TabIndex = 1
      Me.Label1.Text = "Un racourci melroNor a été créé sur votre bureau."
      '
      'Label2
      '
      Me.Label2.BackColor = System.Drawing.Color.Transparent
      Me.Label2.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label2.ForeColor = System.Drawing.Color.White
      Me.Label2.Location = New System.Drawing.Point(35, 178)
      Me.Label2.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
      Me.Label2.Name = "Label2"
      Me.Label2.Size = New System.Drawing.Size(398, 39)
      Me.Label2.TabIndex = 2
      Me.Label2.Text = "Au premier lancement, melroNor vous proposera de définir vos préférences utilisate" &
    "ur sur cet ordinateur."
      '
      'Label3
      '
      Me.Label3.BackColor = System.Drawing.Color.Transparent
      Me.Label3.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label3.ForeColor = System.Drawing.Color.White
      Me.Label3.Location = New System.Drawing.Point(35, 222)
      Me.Label3.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
      Me.Label3.Name = "Label3"
      Me.Label3.Size = New System.Drawing.Size(395, 86)
      Me.Label3.TabIndex = 3
      Me.Label3.Text = resources.GetString("Label3.Text")
      '
      'ZButton1
      '
      Me.ZButton1.BackColor = System.Drawing.Color.Transparent
      Me.ZButton1.Cursor = System.Windows.Forms.Cursors.Hand
      Me.ZButton1.Location = New System.Drawing.Point(147, 312)
      Me.ZButton1.Margin = New System.Windows.Forms.Padding(6, 4, 6, 4)
      Me.ZButton1.Name = "ZButton1"
      Me.ZButton1.Size = New System.Drawing.Size(191, 23)
      Me.ZButton1.TabIndex = 4
      Me.ZButton1.zBold = False
      Me.ZButton1.zEnabled = True
      Me.ZButton1.zImage = Nothing
      Me.ZButton1.zImageAlignment = talriTec.zButton.eAlign.Left
      Me.ZButton1.zImageRight = Nothing
      Me.ZButton1.zText = "OK"
      '
      'Label4
      '
      Me.Label4.BackColor = System.Drawing.Color.Transparent
      Me.Label4.Font = New System.Drawing.Font("Verdana", 19.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label4.ForeColor = System.Drawing.Color.White
      Me.Label4.Location = New System.Drawing.Point(67, 116)
      Me.Label4.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
      Me.Label4.Name = "Label4"
      Me.Label4.Size = New System.Drawing.Size(335, 32)
      Me.Label4.TabIndex = 5
      Me.Label4.Text = "Terminée"
      Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
      '
      'dlgFin
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 18.0!)
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
      Me.BackColor = System.Drawing.SystemColors.Control
      Me.BackgroundImage = Global.talriTec.My.Resources.Resources.SplashNew6
      Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
      Me.ClientSize = New System.Drawing.Size(466, 348)
      Me.ControlBox = False
      Me.Controls.Add(Me.Label4)
      Me.Controls.Add(Me.ZButton1)
      Me.Controls.Add(Me.Label3)
      Me.Controls.Add(Me.Label2)
      Me.Controls.Add(Me.Label1)
      Me.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
      Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
      Me.KeyPreview = True
      Me.Margin = New System.Windows.Forms.Padding(6, 4, 6, 4)
      Me.Name = "dlgFin"
      Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
      Me.Text = "Installation"
      Me.ResumeLayout(False)
      Me.PerformLayout()

   End Sub

   Friend WithEvents Label1 As Label
   Friend WithEvents Label2 As Label
   Friend WithEvents Label3 As Label
   Friend WithEvents ZButton1 As zButton
   Friend WithEvents Label4 As Label
End Class
