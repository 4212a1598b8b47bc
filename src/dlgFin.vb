''' <summary>
''' Dialog that disposes itself when ZButton1 raises its zClick event.
''' </summary>
Public Class dlgFin

   Private Sub ZButton1_zClick() Handles ZButton1.zClick
      Me.Dispose()
   End Sub

End Class
