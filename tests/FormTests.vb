Imports talriTec

''' <summary>The login window, its input checks, cancel, Enter, the message box, zButton and clsEncrypt.</summary>
Public Class FormTests

    Private Shared Function OpenForm() As Form1
        Dim f As New Form1
        f.Show()
        ' DoEvents lets Load and the first paint run before the assertions look at the controls.
        Application.DoEvents()
        Return f
    End Function

    <Fact>
    Public Sub TheWindowOpensWithItsFieldsAndButtons()
        Dim f As Form1 = OpenForm()

        Assert.True(f.Visible)
        Assert.Equal({"Code cabinet", "Nom d'utilisateur", "Mot de passe"}, {f.Controls("Label2").Text, f.Controls("Label3").Text, f.Controls("Label4").Text})
        For Each name As String In {"txtCodeCabinet", "txtLogin", "txtPassword"}
            Assert.IsType(Of TextBox)(f.Controls(name))
        Next
        For Each name As String In {"PictureBox1", "PictureBox2", "PictureBox3"}
            ' Each picture box and the form background must have an image loaded, not just exist.
            Assert.NotNull(CType(f.Controls(name), PictureBox).Image)
        Next
        Assert.NotNull(f.BackgroundImage)
        Assert.Equal("OK", CType(f.Controls("btOK"), zButton).zText)
        Assert.Equal("Annuler", CType(f.Controls("btAnnuler"), zButton).zText)
        f.Dispose()
    End Sub

    <Theory>
    <InlineData("", "jdupont", "secret", "Merci de saisir votre code cabinet.", "txtCodeCabinet")>
    <InlineData("T001", " ", "secret", "Merci de saisir votre nom utilisateur.", "txtLogin")>
    <InlineData("T001", "jdupont", "", "Merci de saisir votre mot de passe.", "txtPassword")>
    Public Sub AnEmptyFieldGivesItsInformationMessageAndTheFocus(ByVal Code As String, ByVal Login As String, ByVal Password As String, ByVal Message As String, ByVal Field As String)
        Dim f As Form1 = OpenForm()
        f.Controls("txtCodeCabinet").Text = Code
        f.Controls("txtLogin").Text = Login
        f.Controls("txtPassword").Text = Password

        ' The validation message box is modal, so without the btOK answer FireClick would not
        ' return.
        Dim boxes = Answering("btOK", Sub() CType(f.Controls("btOK"), zButton).FireClick())

        Assert.Single(boxes)
        Assert.Equal(Message, boxes(0).MsgBoxMessage)
        Assert.Equal(MsgBoxStyle.Information, boxes(0).IconStyle)
        Assert.Equal(MsgBoxStyle.OkOnly, boxes(0).MsgStyle)
        ' The first empty field in the order code, login, password gets the focus. The
        ' single-space login case shows that a blank value counts as empty.
        Assert.Same(f.Controls(Field), f.ActiveControl)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub EnterGoesTheOkWay()
        Dim f As Form1 = OpenForm()

        ' ChrW(13) is Enter. With every field still empty it takes the OK path and stops at the
        ' first check, the code cabinet.
        Dim boxes = Answering("btOK", Sub() CallPrivate(f, "OnKeyPress", New KeyPressEventArgs(ChrW(13))))

        Assert.Equal("Merci de saisir votre code cabinet.", Assert.Single(boxes).MsgBoxMessage)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub AnnulerWithNoKeepsTheWindow()
        Dim f As Form1 = OpenForm()

        ' Annuler asks a Yes/No question. Answering btNon must leave the form open and undisposed.
        Dim boxes = Answering("btNon", Sub() CType(f.Controls("btAnnuler"), zButton).FireClick())

        Assert.Equal(MsgBoxStyle.YesNo, Assert.Single(boxes).MsgStyle)
        Assert.Equal(MsgBoxStyle.Question, boxes(0).IconStyle)
        Assert.False(f.IsDisposed)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub CtrlCWithYesClosesTheWindow()
        Dim f As Form1 = OpenForm()

        ' ChrW(3) is the character Ctrl+C sends. Answering btOui to the quit question must close
        ' and dispose the form.
        Dim boxes = Answering("btOui", Sub() CallPrivate(f, "OnKeyPress", New KeyPressEventArgs(ChrW(3))))

        Assert.Equal("Etes-vous sûr(e) de vouloir quitter l'installation de melroNor ?", Assert.Single(boxes).MsgBoxMessage)
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub ZButtonRaisesZClickOnAClickAndNotWhileDisabled()
        Dim b As New zButton
        Dim clicks As Integer = 0
        Dim rightClicks As Integer = 0
        AddHandler b.zClick, Sub() clicks += 1
        AddHandler b.zRightClick, Sub() rightClicks += 1
        ' The pointer is moved to x before the press, so the button knows where the click lands.
        ' The press and the release then happen at that same spot.
        Dim click = Sub(x As Integer)
                        CallPrivate(b, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, x, 5, 0))
                        CallPrivate(b, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, x, 5, 0))
                        CallPrivate(b, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, x, 5, 0))
                    End Sub

        ' x 10 lies outside any right-hand image strip, so this counts as a plain zClick.
        click(10)
        Assert.Equal(1, clicks)

        ' With a right image, a click over its strip is a right click.
        b.zImageRight = New Drawing.Bitmap(16, 16)
        click(b.Width - 5)
        Assert.Equal(1, clicks)
        Assert.Equal(1, rightClicks)

        ' Space, once the button has the focus (or the pointer).
        CallPrivate(b, "OnMouseEnter", EventArgs.Empty)
        CallPrivate(b, "OnKeyDown", New KeyEventArgs(Keys.Space))
        CallPrivate(b, "OnKeyUp", New KeyEventArgs(Keys.Space))
        Assert.Equal(2, clicks)

        ' With zEnabled False, neither the mouse sequence nor FireClick may raise zClick, so the
        ' count stays at 2.
        b.zEnabled = False
        click(10)
        b.FireClick()
        Assert.Equal(2, clicks)
    End Sub

    <Fact>
    Public Sub TheBorderlessWindowComesToTheFrontAndIsDragged()
        Dim f As Form1 = OpenForm()

        ' Through the user32 calls of modMessage, which must be found and must not throw.
        CallPrivate(f, "OnActivated", EventArgs.Empty)
        CallPrivate(f, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 50, 50, 0))

        ' Nothing is asserted about the window's position. The test passes as long as neither call
        ' throws and the form is still visible.
        Assert.True(f.Visible)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub ClsEncryptGivesBackWhatItWasGivenAndRefusesWhatItDidNotMake()
        Dim enc As New clsEncrypt

        Assert.Equal("Mot de passe é", enc.DecryptData(enc.EncryptData("Mot de passe é")))
        ' clsEncrypt derives its key and IV once from a fixed string, so the same text always
        ' encrypts to the same Base64. That ciphertext must differ from the plain text.
        Assert.NotEqual("Mot de passe é", enc.EncryptData("Mot de passe é"))
        ' The first string is not Base64. The second is valid Base64 of one AES block that
        ' EncryptData did not produce, and decrypting it is expected to throw.
        Assert.ThrowsAny(Of Exception)(Function() enc.DecryptData("pas une clé"))
        Assert.ThrowsAny(Of Exception)(Function() enc.DecryptData(Convert.ToBase64String(New Byte(15) {})))
    End Sub

End Class
