Imports System.IO.Compression
Imports talriTec

''' <summary>
''' The steps after the licence check, each called by itself behind it (no licence key is made):
''' local folder, download, unzip, INI file, shortcut and the closing dialog; and the cabinet
''' check without the web services.
''' </summary>
Public Class StepsTests

    ''' <summary>
    ''' The program's Windows paths are used as written. Off Windows the backslash is an ordinary
    ''' character in a file name, so these names resolve inside the working folder.
    ''' </summary>
    Private Const Dossier As String = "C:\melroNor"
    Private Const Cab As String = "C:\melroNor\UpdateV1.cab"

    Public Sub New()
        ' xUnit creates one instance per test, so each test gets its own empty working folder,
        ' with no C:\melroNor in it yet.
        FreshWorkingFolder()
    End Sub

    Private Shared Sub MakeZip(ByVal ZipPath As String, ByVal ParamArray Entries() As String)
        Using z As ZipArchive = ZipFile.Open(ZipPath, ZipArchiveMode.Create)
            For Each e As String In Entries
                Using w As New StreamWriter(z.CreateEntry(e).Open())
                    ' Each entry holds "contenu de " followed by its own name, which lets the
                    ' unzip tests check both where a file landed and what it contains.
                    w.Write("contenu de " & e)
                End Using
            Next
        End Using
    End Sub

    <Fact>
    Public Sub WithoutTheWebServicesTheCabinetCheckIsImpossible()
        Dim f As New Form1
        f.Controls("txtCodeCabinet").Text = "T001"
        ' Closing the listener makes the GetConnexionData call fail. StartServices runs again
        ' right after, before any assertion can fail, so later tests still find the services.
        StopServices()

        CallPrivate(f, "GetConnexionData")

        StartServices()
        Assert.StartsWith("L'accès à votre compte à distance est impossible.", GetField(f, "l_ThreadMessage"))
    End Sub

    <Fact>
    Public Sub PrepareDossierCreatesTheFolderOnceOnly()
        Dim f As New Form1

        f.PrepareDossier()
        Assert.Equal("", GetField(f, "l_ThreadMessage"))
        Assert.True(Directory.Exists(Dossier))

        ' The folder made by the first call is still there, so the second call must refuse and
        ' explain why.
        f.PrepareDossier()
        Assert.StartsWith("Il existe déjà une version de melroNor", GetField(f, "l_ThreadMessage"))
    End Sub

    <Fact>
    Public Sub DownloadFileWritesTheServedCabOrGivesItsMessage()
        StartServices()
        ' CheckNewVersion serves the .cab with the latest LastWriteTime, so old files are removed
        ' to make sure the one built here is chosen.
        For Each old As String In Directory.GetFiles(CabFolder)
            File.Delete(old)
        Next
        MakeZip(Path.Combine(CabFolder, "melroNor-2.0.cab"), "melroNor.exe")
        Dim f As New Form1
        f.PrepareDossier()
        ' As btOK_zClick runs it: on a worker thread, the window waiting for l_ThreadFinished.
        Dim download As Action =
            Sub()
                ' The flag is reset before each run, otherwise the wait below would end at once on
                ' the previous run's True. DoEvents keeps the UI thread's message loop running,
                ' and the 30-second limit stops a hung download from blocking the test forever.
                SetField(f, "l_ThreadFinished", False)
                Call New Threading.Thread(Sub() CallPrivate(f, "DownloadFile")).Start()
                Dim limit As Date = Now.AddSeconds(30)
                Do Until GetField(f, "l_ThreadFinished") OrElse Now > limit
                    Application.DoEvents()
                Loop
                Assert.True(GetField(f, "l_ThreadFinished"), "DownloadFile has not finished")
            End Sub

        ' A licence date one year ahead, in yyyyMMdd form, is still valid. The served cab must
        ' then be copied to Cab byte for byte.
        SetField(f, "l_DateLicence", Today.AddYears(1).ToString("yyyyMMdd"))
        download()
        Assert.Equal("", GetField(f, "l_ThreadMessage"))
        Assert.Equal(File.ReadAllBytes(Path.Combine(CabFolder, "melroNor-2.0.cab")), File.ReadAllBytes(Cab))

        File.Delete(Cab)
        ' A past date stops the run with the expiry message, before any file is written.
        SetField(f, "l_DateLicence", "20200101")
        download()
        Assert.StartsWith("Votre maintenance melroNor a expirée depuis le ", GetField(f, "l_ThreadMessage"))
        Assert.False(File.Exists(Cab))

        ' A folder in the way of the cab makes the download fail.
        Directory.CreateDirectory(Cab)
        SetField(f, "l_DateLicence", Today.AddYears(1).ToString("yyyyMMdd"))
        download()
        Assert.StartsWith("Le téléchargement de melroNor a échoué : ", GetField(f, "l_ThreadMessage"))
    End Sub

    <Fact>
    Public Sub UnzipExtractsTheCabIntoTheFolderAndDeletesIt()
        Dim f As New Form1
        f.PrepareDossier()
        MakeZip(Cab, "melroNor.exe", "Modeles/lettre.docx")

        ' Entry paths are kept, so "Modeles/lettre.docx" must land in a Modeles subfolder of the
        ' install folder, and the cab is deleted once it has been extracted.
        f.UnzipFile()

        Assert.Equal("", GetField(f, "l_ThreadMessage"))
        Assert.Equal("contenu de Modeles/lettre.docx", File.ReadAllText(Path.Combine(Dossier, "Modeles", "lettre.docx")))
        Assert.True(File.Exists(Path.Combine(Dossier, "melroNor.exe")))
        Assert.False(File.Exists(Cab))
    End Sub

    <Fact>
    Public Sub UnzipGivesItsMessageForAMissingCabOrAnEntryOutsideTheFolder()
        Dim f As New Form1
        f.PrepareDossier()

        f.UnzipFile()
        ' With no cab present, the archive error message wraps the missing-file text after a blank
        ' line.
        Assert.Equal("Une erreur s'est produite pendant le traitement de l'archive avec le message : ||Le fichier 'ZipFileName' n'existe pas", GetField(f, "l_ThreadMessage"))

        ' "../dehors.txt" would climb from the install folder into the working folder. The entry
        ' must be refused, and no dehors.txt may appear there.
        MakeZip(Cab, "../dehors.txt")
        f.UnzipFile()
        Assert.Contains("Chemin invalide dans l'archive : ../dehors.txt", GetField(f, "l_ThreadMessage"))
        Assert.False(File.Exists("dehors.txt"))
    End Sub

    Private Shared Function ReadIni() As Dictionary(Of String, String)
        Dim ini As New Dictionary(Of String, String)
        Dim section As String = ""
        For Each line As String In File.ReadAllLines("C:\melroNor\melroNor.ini")
            If line.StartsWith("[") Then
                section = line.Trim("["c, "]"c)
            ElseIf line.Contains("=") Then
                ' The key is the text before the first "=" and the value is everything after it.
                ' Encrypted values ending in "=" padding therefore stay whole. Dictionary.Add
                ' throws on a repeated key, so a duplicate line in the file fails the test.
                ini.Add(section & "/" & line.Split("="c)(0), line.Substring(line.IndexOf("="c) + 1))
            End If
        Next
        Return ini
    End Function

    <Fact>
    Public Sub MakeIniFileWritesEveryKeyAndReplacesThemOnASecondRun()
        Dim f As New Form1
        Dim enc As New clsEncrypt
        f.PrepareDossier()
        SetField(f, "l_Serveur", "127.0.0.1")
        SetField(f, "l_Base", CabinetBase)
        SetField(f, "l_Login", "cabinet")
        ' The "=" and ";" in the password check that it is stored encrypted and comes back intact
        ' through ReadIni and DecryptData.
        SetField(f, "l_Password", "mot=de;passe")
        f.Controls("txtLogin").Text = "jdupont"

        f.MakeIniFile()
        SetField(f, "l_Serveur", "serveur2")
        ' After the second run the file must hold the new server and still exactly 18 keys. This
        ' shows the values are replaced rather than written a second time.
        f.MakeIniFile()

        Dim ini As Dictionary(Of String, String) = ReadIni()
        Assert.Equal(18, ini.Count)
        Assert.Equal("SQL", ini("Connexion/TypeBase"))
        Assert.Equal("serveur2", ini("Connexion/Serveur"))
        Assert.Equal(CabinetBase, ini("Connexion/Base"))
        Assert.Equal("cabinet", enc.DecryptData(ini("Connexion/Login")))
        Assert.Equal("mot=de;passe", enc.DecryptData(ini("Connexion/Password")))
        Assert.Equal("N", ini("Outlook/ActiverMailCatcher"))
        Assert.Equal("jdupont", ini("USER/Login"))
        Assert.Equal("", ini("USER/Password"))
        Assert.Equal("Y", ini("USER/FeuilleDeTempsCommentairesActions"))
    End Sub

    <Fact>
    Public Sub CreateShortcutLeavesALinkToTheProgram()
        ' The desktop path and the backslash-joined link name must match how CreateShortcut builds
        ' the link path. Off Windows, Save writes plain "Name=value" lines, which is why a line is
        ' searched for here.
        Dim link As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\melroNor.lnk"
        File.Delete(link)

        Call New Form1().CreateShortcut()

        Assert.Contains("TargetPath=C:\melroNor\melroNor.exe", File.ReadAllLines(link))
    End Sub

    <Fact>
    Public Sub DlgFinOpensAndItsOkClosesIt()
        Dim d As New dlgFin
        d.Show()
        Application.DoEvents()
        Assert.NotEqual("", d.Controls("Label3").Text)

        ' The click on ZButton1 alone must close and dispose dlgFin. No message box is expected.
        CType(d.Controls("ZButton1"), zButton).FireClick()

        Assert.True(d.IsDisposed)
    End Sub

End Class
