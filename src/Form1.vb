Imports System.Threading
Imports System.IO
Imports System.IO.Compression
Imports System.Net.Http
Imports System.Runtime.InteropServices
Imports System.Reflection
Public Class Form1

    ''' <summary>
    ''' Completion flag shared between the UI thread and each worker step: btOK_zClick sets it to
    ''' False before starting a step, and the step sets it to True as its last action, which ends
    ''' the DoEvents wait loop.
    ''' </summary>
    Dim l_ThreadFinished As Boolean
    ''' <summary>
    ''' Error text from the step that just ran; an empty string means the step succeeded, and any
    ''' other value stops the install chain in btOK_zClick, so most steps clear it when they start.
    ''' </summary>
    Dim l_ThreadMessage As String = ""
    ''' <summary>
    ''' The server, database, login and password are read by GetConnexionData from the admin
    ''' database. CheckUtlisateur then uses them to build its connection string, MakeIniFile writes
    ''' them to the ini file, and every log call passes the server and database.
    ''' </summary>
    Dim l_Serveur As String = ""
    Dim l_Base As String = ""
    Dim l_Login As String = ""
    Dim l_Password As String = ""
    ''' <summary>
    ''' Fourth dot-separated field of the decrypted licence value. DownloadFile reads characters 0-3
    ''' as the year, 4-5 as the month and 6-7 as the day.
    ''' </summary>
    Dim l_DateLicence As String = ""
    ''' <summary>
    ''' Stays empty until GetConnexionData fills it, so any log call made before that step receives
    ''' an empty connection string.
    ''' </summary>
    Dim l_AdminConnectionString As String = ""

    ''' <summary>
    ''' ANSI Win32 profile writer used by SetProfile to create or replace one key in a section of an
    ''' ini file.
    ''' </summary>
    Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' Builds one INSERT into Install_Log, passing every value through clsMain.StringSQL before it
    ''' is placed in single quotes. The clsMain instance is built from the given connection string
    ''' before the shared ExecSQL call is made; the instance is not used otherwise.
    ''' </summary>
    Public Sub logIntoBaseDeDonneesAdmin(lAdminConnectionString As String, lServeur As String, lBaseDeDonnees As String, lNomProgramme As String, lNomOperation As String, lMessageRetour As String)

        Dim LSQL As String
        Dim [lib] As New clsMain(lAdminConnectionString)

        LSQL = "INSERT INTO [Install_Log] ([NomServeur], [NomBaseDeDonnees], [NomProgramme], [NomOperation], [MessageRetour]) VALUES (" & vbLf
        LSQL &= "'" & clsMain.StringSQL(lServeur) & "', " & vbLf
        LSQL &= "'" & clsMain.StringSQL(lBaseDeDonnees) & "', " & vbLf
        LSQL &= "'" & clsMain.StringSQL(lNomProgramme) & "', " & vbLf
        LSQL &= "'" & clsMain.StringSQL(lNomOperation) & "', " & vbLf
        LSQL &= "'" & clsMain.StringSQL(lMessageRetour) & "')"

        ' The result of ExecSQL is ignored, so a failed log write never interrupts the install
        ' flow.
        If Not clsMain.ExecSQL(LSQL) Then
        End If

    End Sub

    Private Sub Form1_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated

        ForceForegroundWindow(Me.Handle)

    End Sub

    ''' <summary>
    ''' Character code 13 comes from the Enter key and starts the OK sequence; code 3 comes from
    ''' Ctrl+C and opens the cancel confirmation.
    ''' </summary>
    Private Sub Form1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

        Select Case Asc(e.KeyChar)

            Case 13
                Me.btOK_zClick()

            Case 3
                Me.btAnnuler_zClick()

        End Select

    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The embedded library is registered with EmbeddedAssembly first, and the resolve handler
        ' is attached after it, so that later requests for that library can be answered from the
        ' registered copy.
        EmbeddedAssembly.Load("talriTec.ICSharpCode.SharpZipLib.dll", "ICSharpCode.SharpZipLib.dll")

        AddHandler System.AppDomain.CurrentDomain.AssemblyResolve, AddressOf OnAssemblyResolve

    End Sub

    ''' <summary>
    ''' Runs only when the runtime cannot find an assembly by itself. Returning Nothing, which is
    ''' also done on any exception, lets the runtime report the load failure as usual.
    ''' </summary>
    Protected Function OnAssemblyResolve(ByVal sender As Object, ByVal e As System.ResolveEventArgs) As System.Reflection.Assembly

        Dim assembly As System.Reflection.Assembly = Nothing
        Try
            assembly = EmbeddedAssembly.Get(e.Name)
        Catch ex As Exception
            Console.WriteLine("Cannot resolve assembly for - {0}", e.Name)
            assembly = Nothing
        End Try
        Return assembly

    End Function

    ''' <summary>
    ''' First worker step. It fetches the admin connection string and looks up the cabinet code in
    ''' Dossiers. Exactly one row is required: zero or several rows set the "no account" message,
    ''' and a failed query sets the connectivity message.
    ''' </summary>
    Private Sub GetConnexionData()

        Dim lSQL As String
        Dim lDs As New DataSet
        Dim [lib] As clsMain

        l_AdminConnectionString = GetAdminConnectionString()
        [lib] = New clsMain(l_AdminConnectionString)

        lSQL = "SELECT Dossiers.IdDossier, Dossiers.Nom As Compte, Dossiers.NumeroDossier, " & vbLf
        lSQL &= "Dossiers.ChampPerso1 As Serveur, " & vbLf
        lSQL &= "Dossiers.ChampPerso2 As Login, " & vbLf
        lSQL &= "Dossiers.ChampPerso3 As Password, " & vbLf
        lSQL &= "Dossiers.ChampPerso6 As Base " & vbLf
        lSQL &= "FROM Dossiers " & vbLf
        lSQL &= "WHERE Dossiers.NumeroDossier = '" & clsMain.StringSQL(Me.txtCodeCabinet.Text) & "'"

        If clsMain.GetDataSet(lSQL, lDs) Then

            If lDs.Tables(0).Rows.Count = 1 Then

                ' Concatenating with "" turns a DBNull column into an empty string before Trim;
                ' for example, DBNull gives "" and " srv " gives "srv". btOK_zClick then rejects
                ' any value that is still empty.
                l_Serveur = Trim("" & lDs.Tables(0).Rows(0).Item("Serveur"))
                l_Base = Trim("" & lDs.Tables(0).Rows(0).Item("Base"))
                l_Login = Trim("" & lDs.Tables(0).Rows(0).Item("Login"))
                l_Password = Trim("" & lDs.Tables(0).Rows(0).Item("Password"))

            Else
                l_ThreadMessage = "Vos identifiants ne correspondent à aucun compte.||Merci de vérifier votre saisie."
            End If

        Else
            l_ThreadMessage = "L'accès à votre compte à distance est impossible." & _
            "--Assurez-vous que :||" & _
            vbTab & "- Votre connexion Internet est opérationnelle,|" & _
            vbTab & "- Votre pare-feu ne bloque pas le port TCP 1433."
        End If

        ' Set last, so that the message and the four fields are already written when the UI loop
        ' goes on.
        l_ThreadFinished = True

    End Sub

    ''' <summary>
    ''' Second worker step. It connects to the cabinet's own database with the credentials fetched
    ''' earlier. It checks the typed login and password, then reads and decodes the licence value.
    ''' Later checks can overwrite an earlier message, so the message left at the end is the one
    ''' shown.
    ''' </summary>
    Private Sub CheckUtlisateur()
        Dim lConnectionstring As String
        Dim lSQL As String
        Dim lDs As New DataSet
        Dim myenc As New clsEncrypt

        lConnectionstring = "Provider=SQLOLEDB.1;"
        lConnectionstring &= "Persist Security Info=False;"
        lConnectionstring &= "User ID=" & l_Login & ";"
        lConnectionstring &= "Pwd=" & l_Password & ";"
        lConnectionstring &= "Initial Catalog=" & l_Base & ";"
        lConnectionstring &= "Data Source=" & l_Serveur & ";"

        Dim [lib] As New clsMain(lConnectionstring)

        l_ThreadMessage = ""

        lSQL = "SELECT Actif " & vbLf
        lSQL &= "FROM Collaborateurs " & vbLf
        lSQL &= "WHERE Login = '" & clsMain.StringSQL(Me.txtLogin.Text) & "' " & vbLf
        ' The two queries are sent as one string: ChrW(1) separates them, and each ends with a tab
        ' and a name. Those names, Utilisateur and Licence, are the ones used below to look up the
        ' result tables.
        lSQL &= "AND Password = '" & clsMain.StringSQL(Me.txtPassword.Text) & "' " & vbTab & "Utilisateur" & ChrW(1)
        lSQL &= "SELECT Valeur " & vbLf
        lSQL &= "FROM [Parameters] " & vbLf
        lSQL &= "WHERE [Param]='Licence'" & vbTab & "Licence"

        If clsMain.GetDataSetMulti(lSQL, lDs) Then

            If lDs.Tables("Utilisateur").Rows.Count = 1 Then

                ' Exactly one matching collaborator is required, and its Actif value must be "Y";
                ' any other value blocks the install.
                If lDs.Tables("Utilisateur").Rows(0).Item("Actif") <> "Y" Then
                    l_ThreadMessage = "Votre compte melroNor est désactivé, vous ne pouvez pas installer melroNor sur un nouveau poste."
                End If

            Else
                l_ThreadMessage = "Vos identifiants ne correspondent à aucun compte connu.||Merci de vérifier votre saisie."
            End If

            If lDs.Tables("Licence").Rows.Count = 1 Then

                Try
                    ' The stored value is decrypted twice, split on "." and element 3 is kept; for
                    ' example "a.b.c.d" gives "d". A value with fewer than four fields throws, the
                    ' failure is logged, and l_DateLicence keeps its previous value.
                    l_DateLicence = Split(myenc.DecryptData(myenc.DecryptData(lDs.Tables("Licence").Rows(0).Item("Valeur"))), ".")(3)
                Catch ex As Exception
                    logIntoBaseDeDonneesAdmin(l_AdminConnectionString, l_Serveur, l_Base, "melroNorInstall", "CheckUtlisateur", "NOK --> Licence : " & lDs.Tables("Licence").Rows(0).Item("Valeur").ToString.Trim & " : " & ex.Message)

                End Try

                ' Empty here means no licence field was ever decoded, whether through the
                ' exception path or an empty fourth field.
                If l_DateLicence = "" Then
                    l_ThreadMessage = "Vos paramètres de licence n'ont pas pu être récupérés.||Merci de prendre contact avec le support Zèle Solutions."
                End If

            Else
                l_ThreadMessage = "Vos identifiants ne correspondent à aucun compte connu.||Merci de vérifier votre saisie."
            End If

        Else
            l_ThreadMessage = "L'accès à votre compte à distance est impossible.||Assurez-vous que :||" & _
            vbTab & "- Votre connexion Internet est opérationnelle,|" & _
            vbTab & "- Votre pare-feu ne bloque pas le port TCP 1433."
        End If

        l_ThreadFinished = True

    End Sub

    ''' <summary>
    ''' Third worker step. It stops if the install folder already exists, so an earlier copy is
    ''' never overwritten. Otherwise it creates the folder, which DownloadFile, UnzipFile and
    ''' MakeIniFile all write into afterwards.
    ''' </summary>
    Sub PrepareDossier()

        l_ThreadMessage = ""

        Dim di As DirectoryInfo = New DirectoryInfo("C:\melroNor")

        If di.Exists Then
            l_ThreadMessage = "Il existe déjà une version de melroNor sur votre ordinateur dans le dossier ""C:\melroNor"".||Utilisez cette version ou supprimez-la pour procéder à une nouvelle installation."
        Else
            Try
                di.Create()
            Catch ex As Exception
                l_ThreadMessage = "La création du dossier ""melroNor"" sur votre disqque ""C"" a échouée avec le message :||" & ex.Message & "||L'installlation est impossible."
            End Try
        End If

        l_ThreadFinished = True

    End Sub

    ''' <summary>
    ''' Fifth worker step. It extracts the downloaded archive into the install folder and keeps its
    ''' subfolders. The archive is deleted only when extraction returns "". Both branches set the
    ''' finished flag.
    ''' </summary>
    Sub UnzipFile()

        Dim lRes As String

        lRes = UnzipFile("C:\melroNor\UpdateV1.cab", "C:\melroNor", True)

        If lRes = "" Then

            Kill("C:\melroNor\UpdateV1.cab")

            l_ThreadFinished = True
        Else
            l_ThreadMessage = "Une erreur s'est produite pendant le traitement de l'archive avec le message : ||" & lRes
            l_ThreadFinished = True
        End If

    End Sub

    ''' <summary>
    ''' Returns "" on success, or otherwise an error text: a fixed text for a missing archive, or
    ''' the exception message, since the Try catches everything.
    ''' </summary>
    Function UnzipFile(ByVal ZipFileName As String, ByVal TargetDir As String, ByVal RestoreSubDir As Boolean) As String

        Try

            If System.IO.File.Exists(ZipFileName) = False Then
                Return "Le fichier 'ZipFileName' n'existe pas"
            Else
                Using ZipArchive As System.IO.Compression.ZipArchive = System.IO.Compression.ZipFile.OpenRead(ZipFileName)
                    ' The base is made a full path ending in a separator, so that the prefix check
                    ' below cannot match a sibling folder. For example, "C:\melroNor" becomes
                    ' "C:\melroNor\", so the path "C:\melroNorX\f" fails StartsWith.
                    Dim BaseDir As String = System.IO.Path.GetFullPath(If(String.IsNullOrEmpty(TargetDir), ".", TargetDir))
                    If Not BaseDir.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()) Then BaseDir &= System.IO.Path.DirectorySeparatorChar
                    For Each ZipArchiveEntry As System.IO.Compression.ZipArchiveEntry In ZipArchive.Entries
                        Dim UnzipFilePath As String

                        ' Folder entries have an empty Name, because their full name ends in "/",
                        ' so they are skipped. Folders are created on demand when the files inside
                        ' them are extracted.
                        If String.IsNullOrEmpty(ZipArchiveEntry.Name) Then Continue For

                        If RestoreSubDir Then
                            ' Forward slashes become the platform separator, and GetFullPath
                            ' resolves any ".." segments. An entry that resolves outside BaseDir
                            ' raises an IOException, and that exception is returned as the error
                            ' text.
                            Dim RelativeFilePath As String = ZipArchiveEntry.FullName.Replace("/"c, System.IO.Path.DirectorySeparatorChar)
                            UnzipFilePath = System.IO.Path.GetFullPath(System.IO.Path.Combine(BaseDir, RelativeFilePath))
                            If Not UnzipFilePath.StartsWith(BaseDir, StringComparison.OrdinalIgnoreCase) Then
                                Throw New IOException("Chemin invalide dans l'archive : " & ZipArchiveEntry.FullName)
                            End If
                            Dim UnzipFileDirectory As String = System.IO.Path.GetDirectoryName(UnzipFilePath)
                            If System.IO.Directory.Exists(UnzipFileDirectory) = False Then System.IO.Directory.CreateDirectory(UnzipFileDirectory)
                        Else
                            ' In flat mode every file lands directly in TargetDir under its bare
                            ' Name, so files with the same name from different folders overwrite
                            ' one another.
                            If System.IO.Directory.Exists(TargetDir) = False Then System.IO.Directory.CreateDirectory(TargetDir)
                            UnzipFilePath = System.IO.Path.Combine(TargetDir, ZipArchiveEntry.Name)
                        End If

                        ' Passing True overwrites any file that already exists at the target path.
                        ZipArchiveEntry.ExtractToFile(UnzipFilePath, True)

                    Next
                End Using
                Return ""
            End If

        Catch ex As Exception

            Return ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Sixth worker step. It writes the ini file inside the folder created by PrepareDossier, so it
    ''' must run after that step. The return value of WritePrivateProfileString is not checked, so
    ''' this step leaves the message empty.
    ''' </summary>
    Sub MakeIniFile()

        l_ThreadMessage = ""

        Me.SetProfile("Connexion", "TypeBase", "SQL")
        Me.SetProfile("Connexion", "Serveur", l_Serveur)
        Me.SetProfile("Connexion", "Base", l_Base)
        ' Only the database login and password are encrypted. The user's own password is written
        ' as an empty string below.
        Me.SetProfile("Connexion", "Login", l_Login, True)
        Me.SetProfile("Connexion", "Password", l_Password, True)
        Me.SetProfile("Outlook", "ActiverMailCatcher", "N")
        Me.SetProfile("USER", "MainAfficheDossiers", "Y")
        Me.SetProfile("USER", "Skin", "FLammes")
        Me.SetProfile("USER", "ModeVueDossiers", "Dossiers")
        Me.SetProfile("USER", "TailleLogos", "3")
        Me.SetProfile("USER", "DossiersCommentairesActions", "N")
        Me.SetProfile("USER", "DossiersThemes", "Y")
        Me.SetProfile("USER", "Login", Me.txtLogin.Text)
        Me.SetProfile("USER", "Password", "")
        Me.SetProfile("USER", "SaveProfile", "N")
        Me.SetProfile("USER", "AutoSearch", "Y")
        Me.SetProfile("USER", "GraphAuto", "Y")
        Me.SetProfile("USER", "FeuilleDeTempsCommentairesActions", "Y")

        l_ThreadFinished = True

    End Sub

    ''' <summary>
    ''' Seventh worker step. It uses a late-bound WScript.Shell object to save a desktop .lnk
    ''' pointing at the installed exe; WindowStyle 1 is the normal window state. A failure is
    ''' logged, but the message stays empty, so the install still completes.
    ''' </summary>
    Sub CreateShortcut()

        Dim shell As Object
        Dim shortcut As Object
        Dim lPath As String

        l_ThreadMessage = ""

        Try
            shell = CreateObject("WScript.Shell")
            lPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
            shortcut = shell.CreateShortcut(lPath & "\melroNor.lnk")
            shortcut.TargetPath = "C:\melroNor\melroNor.exe"
            shortcut.WindowStyle = 1
            shortcut.Save()
        Catch ex As Exception
            logIntoBaseDeDonneesAdmin(l_AdminConnectionString, l_Serveur, l_Base, "melroNorInstall", "CreateShortcut", "NOK --> " & ex.Message)

        End Try


        l_ThreadFinished = True

    End Sub

    ''' <summary>
    ''' Locks the three inputs and both buttons while the steps run, and unlocks them whenever a
    ''' step fails.
    ''' </summary>
    Private Sub SwitchButtons(TrueFalse As Boolean)

        Me.txtCodeCabinet.Enabled = TrueFalse
        Me.txtLogin.Enabled = TrueFalse
        Me.txtPassword.Enabled = TrueFalse
        Me.btOK.zEnabled = TrueFalse
        Me.btAnnuler.zEnabled = TrueFalse

    End Sub

    ''' <summary>
    ''' Every key goes to the same ini path. When Encrypt is True, the value is passed through
    ''' clsEncrypt.EncryptData before it is written.
    ''' </summary>
    Sub SetProfile(ByVal sSection As String, ByVal sEntry As String, ByVal sValue As String, Optional ByVal Encrypt As Boolean = False)

        Dim myenc As New clsEncrypt

        If Encrypt = True Then
            sValue = myenc.EncryptData(sValue)
        End If

        WritePrivateProfileString(sSection, sEntry, sValue, "C:\melroNor\melroNor.ini")

    End Sub

    ''' <summary>
    ''' Checks that the three fields are not blank, then runs the seven steps in order, each on a
    ''' new thread. While a step runs, messages are pumped until the flag is set. After each step, a
    ''' non-empty message stops the chain: it is shown, logged and the inputs are unlocked.
    ''' </summary>
    Private Sub btOK_zClick() Handles btOK.zClick

        Dim l_Thread As Thread

        If Me.txtCodeCabinet.Text.Trim = "" Then
            zMsgBox("Merci de saisir votre code cabinet.", MsgBoxStyle.OkOnly, MsgBoxStyle.Information)
            Me.txtCodeCabinet.Focus()
            Exit Sub
        End If

        If Me.txtLogin.Text.Trim = "" Then
            zMsgBox("Merci de saisir votre nom utilisateur.", MsgBoxStyle.OkOnly, MsgBoxStyle.Information)
            Me.txtLogin.Focus()
            Exit Sub
        End If

        If Me.txtPassword.Text.Trim = "" Then
            zMsgBox("Merci de saisir votre mot de passe.", MsgBoxStyle.OkOnly, MsgBoxStyle.Information)
            Me.txtPassword.Focus()
            Exit Sub
        End If

        ' State from an earlier failed attempt is reset here, so a stale value cannot make the
        ' empty-field check pass.
        l_ThreadFinished = False
        l_ThreadMessage = ""
        l_Serveur = ""
        l_Base = ""
        l_Login = ""
        l_Password = ""

        SwitchButtons(False)

        l_Thread = New Thread(AddressOf GetConnexionData)
        l_Thread.Start()

        Me.LabelInstallation.Text = "Vérification compte cabinet ..."

        Do Until l_ThreadFinished
            Application.DoEvents()
        Loop

        If l_ThreadMessage <> "" Then
            zMsgBox(l_ThreadMessage, MsgBoxStyle.OkOnly, MsgBoxStyle.Exclamation)
            Me.logIntoBaseDeDonneesAdmin(l_AdminConnectionString, l_Serveur, l_Base, "melroNorInstall", "GetConnexionData", "NOK -- > Code cabinet inconnu : " & txtCodeCabinet.Text)
            SwitchButtons(True)
            Exit Sub
        End If

        ' A matching Dossiers row can still have blank columns, and any one blank value among the
        ' four stops the install here.
        If l_Serveur = "" Or l_Base = "" Or l_Login = "" Or l_Password = "" Then
            zMsgBox("Vos paramètres de compte n'ont pas pu être récupérés.||Merci de prendre contact avec le support Zèle Solutions.", MsgBoxStyle.OkOnly, MsgBoxStyle.Exclamation)
            Me.logIntoBaseDeDonneesAdmin(l_AdminConnectionString, l_Serveur, l_Base, "melroNorInstall", "GetConnexionData", "NOK -- > Paramètres de compte non conformes : CB : " & txtCodeCabinet.Text & ", L : " & txtLogin.Text & ", PW : ***")
            SwitchButtons(True)
            Exit Sub
        End If

        ' Every step resets the flag before its thread starts; otherwise the loop would see the
        ' True left by the previous step and go on at once.
        l_ThreadFinished = False

        l_Thread = New Thread(AddressOf CheckUtlisateur)
        l_Thread.Start()

        Me.LabelInstallation.Text = "Vérification compte utilisateur ..."

        Do Until l_ThreadFinished
            Application.DoEvents()
        Loop

        If l_ThreadMessage <> "" Then
            zMsgBox(l_ThreadMessage, MsgBoxStyle.OkOnly, MsgBoxStyle.Exclamation)
            Me.logIntoBaseDeDonneesAdmin(l_AdminConnectionString, l_Serveur, l_Base, "melroNorInstall", "CheckUtlisateur", "NOK -- > CB : " & txtCodeCabinet.Text & ", L : " & txtLogin.Text & ", PW : ***")
            SwitchButtons(True)
            Exit Sub
        End If

        l_ThreadFinished = False

        l_Thread = New Thread(AddressOf PrepareDossier)
        l_Thread.Start()

        Me.LabelInstallation.Text = "Préparation dossier local ..."

        Do Until l_ThreadFinished
            Application.DoEvents()
        Loop

        If l_ThreadMessage <> "" Then
            zMsgBox(l_ThreadMessage, MsgBoxStyle.OkOnly, MsgBoxStyle.Exclamation)
            Me.logIntoBaseDeDonneesAdmin(l_AdminConnectionString, l_Serveur, l_Base, "melroNorInstall", "PrepareDossier", "NOK -- > " & l_ThreadMessage)
            SwitchButtons(True)
            Exit Sub
        End If

        l_ThreadFinished = False

        l_Thread = New Thread(AddressOf DownloadFile)
        l_Thread.Start()

        Me.LabelInstallation.Text = "Téléchargement ..."

        Do Until l_ThreadFinished
            Application.DoEvents()
        Loop

        If l_ThreadMessage <> "" Then
            zMsgBox(l_ThreadMessage, MsgBoxStyle.OkOnly, MsgBoxStyle.Exclamation)
            Me.logIntoBaseDeDonneesAdmin(l_AdminConnectionString, l_Serveur, l_Base, "melroNorInstall", "DownloadFile", "NOK -- > " & l_ThreadMessage)
            SwitchButtons(True)
            Exit Sub
        End If

        l_ThreadFinished = False

        l_Thread = New Thread(AddressOf UnzipFile)
        l_Thread.Start()

        Me.LabelInstallation.Text = "Décompression ..."

        Do Until l_ThreadFinished
            Application.DoEvents()
        Loop

        If l_ThreadMessage <> "" Then
            zMsgBox(l_ThreadMessage, MsgBoxStyle.OkOnly, MsgBoxStyle.Exclamation)
            Me.logIntoBaseDeDonneesAdmin(l_AdminConnectionString, l_Serveur, l_Base, "melroNorInstall", "UnzipFile", "NOK -- > " & l_ThreadMessage)
            SwitchButtons(True)
            Exit Sub
        End If

        l_ThreadFinished = False

        l_Thread = New Thread(AddressOf MakeIniFile)
        l_Thread.Start()

        Me.LabelInstallation.Text = "Configuration ..."

        Do Until l_ThreadFinished
            Application.DoEvents()
        Loop

        If l_ThreadMessage <> "" Then
            zMsgBox(l_ThreadMessage, MsgBoxStyle.OkOnly, MsgBoxStyle.Exclamation)
            Me.logIntoBaseDeDonneesAdmin(l_AdminConnectionString, l_Serveur, l_Base, "melroNorInstall", "MakeIniFile", "NOK -- > " & l_ThreadMessage)
            SwitchButtons(True)
            Exit Sub
        End If

        l_ThreadFinished = False

        l_Thread = New Thread(AddressOf CreateShortcut)
        l_Thread.Start()

        Me.LabelInstallation.Text = "Création racourci ..."

        Do Until l_ThreadFinished
            Application.DoEvents()
        Loop

        If l_ThreadMessage <> "" Then
            zMsgBox(l_ThreadMessage, MsgBoxStyle.OkOnly, MsgBoxStyle.Exclamation)
            Me.logIntoBaseDeDonneesAdmin(l_AdminConnectionString, l_Serveur, l_Base, "melroNorInstall", "CreateShortcut", "NOK -- > " & l_ThreadMessage)
            SwitchButtons(True)
            Exit Sub
        End If

        ' Success entry, with the cabinet code and the login in brackets and an empty operation
        ' name.
        Me.logIntoBaseDeDonneesAdmin(l_AdminConnectionString, l_Serveur, l_Base, "melroNorInstall", "", "OK --> [" & txtCodeCabinet.Text & "]/[" & txtLogin.Text & "]")

        ' The closing dialog is shown and this form is hidden. Messages are pumped until the user
        ' closes the dialog, and only then is this form disposed.
        Dim d As New dlgFin
        d.Show()
        Me.Hide()
        Do Until d.IsDisposed
            Application.DoEvents()
        Loop
        Me.Dispose()

    End Sub

    Private Sub btAnnuler_zClick() Handles btAnnuler.zClick

        Dim l_Reponse As MsgBoxResult

        l_Reponse = zMsgBox("Etes-vous sûr(e) de vouloir quitter l'installation de melroNor ?", MsgBoxStyle.YesNo, MsgBoxStyle.Question)

        If l_Reponse = MsgBoxResult.Yes Then
            Me.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' A left-button press anywhere on the form is handed to MoveControl with the argument 2.
    ''' </summary>
    Private Sub Form1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then MoveControl(Me, 2)
    End Sub

    ''' <summary>
    ''' Asks the web service for the admin connection parameters. Any exception is swallowed, which
    ''' leaves lClfConnexion as Nothing and makes the function return "". The login and password are
    ''' decrypted twice; the database and server are decrypted once.
    ''' </summary>
    Private Function GetAdminConnectionString() As String

        Dim myEnc As New clsEncrypt
        Dim lConnectionstring As String = ""
        Dim melroNorLib As New melroNorLibWS.Service
        Dim lClfConnexion As melroNorLibWS.DatabaseConnexion = Nothing

        '' Récupération des paramètres de connexion à la base SQL d'administration

        Try

            lClfConnexion = melroNorLib.GetAdminConnexionParams()

        Catch ex As Exception

        End Try

        If lClfConnexion IsNot Nothing Then

            lConnectionstring = "Provider=SQLOLEDB.1;"
            lConnectionstring &= "Persist Security Info=False;"
            lConnectionstring &= "User ID=" & myEnc.DecryptData(myEnc.DecryptData(lClfConnexion.Login)) & ";"
            lConnectionstring &= "Pwd=" & myEnc.DecryptData(myEnc.DecryptData(lClfConnexion.Password)) & ";"
            lConnectionstring &= "Initial Catalog=" & myEnc.DecryptData(lClfConnexion.Database) & ";"
            lConnectionstring &= "Data Source=" & myEnc.DecryptData(lClfConnexion.Server) & ";"

        End If

        Return lConnectionstring

    End Function

    ''' <summary>
    ''' Draws the product version in small light-grey text, 4 px from the top and 3 px from the
    ''' right edge. For example, a form 400 px wide and text 37 px wide give x = 360. The font and
    ''' brush are disposed on every paint.
    ''' </summary>
    Private Sub Form1_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        Dim drawFont As New Drawing.Font("Arial", 7, FontStyle.Regular)
        Dim drawBrush As New SolidBrush(Color.FromArgb(240, 240, 240))

        ' Create point for upper-left corner of drawing.
        Dim y As Single = 4
        Dim x As Single = Me.Width - e.Graphics.MeasureString(Application.ProductVersion, drawFont).Width - 3

        e.Graphics.DrawString(Application.ProductVersion, drawFont, drawBrush, x, y)
        drawFont.Dispose()
        drawBrush.Dispose()

    End Sub

    ''' <summary>
    ''' Streams the file straight to disk, because ResponseHeadersRead starts reading before the
    ''' body arrives. A non-success status throws through EnsureSuccessStatusCode, and like any
    ''' other error it only sets l_ThreadMessage. The caller is responsible for setting the finished
    ''' flag.
    ''' </summary>
    Private Async Function DownloadInstallerAsync(Optional ByVal url As String = "https://downloads.example/logiciel-avocats/download/UpdateV1.cab") As Task

        Dim client As New HttpClient()
        Dim destinationPath As String = "C:\melroNor\UpdateV1.cab"

        Try
            Using response As HttpResponseMessage = Await client.GetAsync(url, HttpCompletionOption.ResponseHeadersRead)
                response.EnsureSuccessStatusCode()
                Using contentStream As Stream = Await response.Content.ReadAsStreamAsync()
                    ' FileMode.Create replaces any earlier partial download at the same path.
                    Using fileStream As New FileStream(destinationPath, FileMode.Create, FileAccess.Write, FileShare.None)
                        Await contentStream.CopyToAsync(fileStream)
                    End Using
                End Using
            End Using
        Catch ex As Exception
            l_ThreadMessage = "Le téléchargement de melroNor a échoué : " & ex.Message
        End Try
        client.Dispose()

    End Function

    ''' <summary>
    ''' Fourth worker step, started as a thread entry. The thread itself ends at the first Await,
    ''' and the rest continues on the thread pool. Because the flag is set only after the download
    ''' is awaited, the UI loop keeps waiting through the download.
    ''' </summary>
    Private Async Sub DownloadFile()

        Dim lVersionInfo As DrasarixSolutionUpdaterWS.VersionInfo = Nothing
        Dim lDateServeur As DateTime = Now

        l_ThreadMessage = ""

        Dim lService As DrasarixSolutionUpdaterWS.Service

        Try
            lService = New DrasarixSolutionUpdaterWS.Service
            lDateServeur = lService.GetDateServeur()
        Catch ex As Exception
            l_ThreadMessage = "L'accès au serveur de téléchargement est impossible avec le message :||" & ex.Message
            l_ThreadFinished = True
            Exit Sub
        End Try

        ' Example: a field whose first eight characters are yyyyMMdd yields that calendar date,
        ' taken from positions 0, 4 and 6.
        Dim lDateLicence As New DateTime(CInt(l_DateLicence.Substring(0, 4)), CInt(l_DateLicence.Substring(4, 2)), CInt(l_DateLicence.Substring(6, 2)))

        ' Only the date parts are compared, so a licence that ends on the server's current day
        ' still passes; only an earlier date blocks the download.
        If lDateLicence.Date < lDateServeur.Date Then
            l_ThreadMessage = "Votre maintenance melroNor a expirée depuis le " & lDateLicence.ToLongDateString & "||Pour installer la dernière version de melroNor, merci deprendre contact avec le support Zèle Solutions."
            l_ThreadFinished = True
            Exit Sub
        End If

        Try
            ' The version string is fixed, so the same check is sent on every install.
            lVersionInfo = lService.CheckNewVersion("1.0.0.0")
        Catch ex As Exception
            l_ThreadMessage = "L'accès au serveur de téléchargement est impossible avec le message. :||" & ex.Message
            l_ThreadFinished = True
            Exit Sub
        End Try

        If lVersionInfo Is Nothing Then
            l_ThreadMessage = "Les informations de licence sont vides"
            l_ThreadFinished = True
            Exit Sub
        End If

        If Not lVersionInfo.CabPath Like "*/" Then lVersionInfo.CabPath &= "/"

        Await DownloadInstallerAsync(lVersionInfo.CabPath & lVersionInfo.CabFileName)

        l_ThreadFinished = True

    End Sub

    ''' <summary>
    ''' Downloads from the default address outside the step chain. Any failure only sets
    ''' l_ThreadMessage, and nothing reads that message on this path.
    ''' </summary>
    Private Async Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Await DownloadInstallerAsync()

    End Sub

End Class
