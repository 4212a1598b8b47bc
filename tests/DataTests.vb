Imports talriTec

''' <summary>
''' The cabinet and user account checks and the install log, against MariaDB through the OleDb
''' stand-in and the web services stand-in; then clsMain's rules.
''' </summary>
Public Class DataTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts with the services listening
    ''' and a fresh cabinet T001 with an active user ("Y"). MakeCabinet also empties Install_Log, so
    ''' each test reads only its own log rows.
    ''' </summary>
    Public Sub New()
        StartServices()
        MakeCabinet("Y")
    End Sub

    ''' <summary>
    ''' Each message box that the OK click opens is answered with btOK, so the click returns, and
    ''' every box is handed back for the assertions.
    ''' </summary>
    Private Shared Function LogIn(ByVal Code As String) As List(Of dlgMsgBox)
        Dim f As New Form1
        f.Show()
        f.Controls("txtCodeCabinet").Text = Code
        f.Controls("txtLogin").Text = "jdupont"
        f.Controls("txtPassword").Text = "secret"
        Dim boxes = Answering("btOK", Sub() CType(f.Controls("btOK"), zButton).FireClick())
        f.Dispose()
        Return boxes
    End Function

    <Fact>
    Public Sub AKnownCabinetCodeGivesItsServerBaseLoginAndPassword()
        Dim f As New Form1
        f.Controls("txtCodeCabinet").Text = "T001"

        CallPrivate(f, "GetConnexionData")

        ' An empty l_ThreadMessage marks success. The four values are the ChampPerso1,
        ' ChampPerso6, ChampPerso2 and ChampPerso3 that MakeCabinet put into Dossiers.
        Assert.Equal("", GetField(f, "l_ThreadMessage"))
        Assert.Equal({"127.0.0.1", CabinetBase, "melroNor", "melroNor-admin"},
                     {GetField(f, "l_Serveur"), GetField(f, "l_Base"), GetField(f, "l_Login"), GetField(f, "l_Password")})
    End Sub

    <Fact>
    Public Sub AnUnknownCodeGivesItsMessageAndItsLogRow()
        Dim boxes = LogIn("ZZZ")

        Assert.Equal("Vos identifiants ne correspondent à aucun compte.||Merci de vérifier votre saisie.", Assert.Single(boxes).MsgBoxMessage)
        Assert.Equal(MsgBoxStyle.Exclamation, boxes(0).IconStyle)
        ' An unknown code writes one log row, whose two columns InstallLog joins with a space.
        Assert.Equal({"GetConnexionData NOK -- > Code cabinet inconnu : ZZZ"}, InstallLog())
    End Sub

    <Fact>
    Public Sub AnActiveUserPassesUpToTheLicenceWhichIsNoKey()
        ' The user check passes, and the run stops at the licence, which MakeCabinet stored as the
        ' text 'pas une clé'. The log gets the licence detail first, then the summary with the
        ' password masked.
        Dim boxes = LogIn("T001")

        Assert.Equal("Vos paramètres de licence n'ont pas pu être récupérés.||Merci de prendre contact avec le support Zèle Solutions.", Assert.Single(boxes).MsgBoxMessage)
        Dim log As List(Of String) = InstallLog()
        Assert.Equal(2, log.Count)
        Assert.StartsWith("CheckUtlisateur NOK --> Licence : pas une clé : ", log(0))
        Assert.Equal("CheckUtlisateur NOK -- > CB : T001, L : jdupont, PW : ***", log(1))
    End Sub

    <Fact>
    Public Sub AnUnreachableCabinetBaseGivesTheImpossibleMessage()
        Dim f As New Form1
        f.Controls("txtCodeCabinet").Text = "T001"
        CallPrivate(f, "GetConnexionData")
        ' Changing only the cabinet password makes the cabinet base fail to open, so the licence
        ' is never read and l_DateLicence stays empty.
        SetField(f, "l_Password", "pas le bon")

        CallPrivate(f, "CheckUtlisateur")

        Assert.StartsWith("L'accès à votre compte à distance est impossible.", GetField(f, "l_ThreadMessage"))
        Assert.Equal("", GetField(f, "l_DateLicence"))
    End Sub

    <Fact>
    Public Sub GetDataSetRunsTheStatementsThenFillsTableFromTheLastOrGivesItsError()
        Dim ds As DataSet = Nothing
        ' The quote goes through StringSQL. The brackets sit inside a literal, where Translate
        ' leaves them alone. With NO_BACKSLASH_ESCAPES the backslash is stored as typed, so the
        ' value must come back unchanged.
        Dim value As String = "l'acte [1] C:\melroNor"
        ' x is never read. The calls below are Shared, so the test depends only on what the
        ' constructor does with the connection string.
        Dim x As New clsMain(CabinetConnection)

        Assert.True(clsMain.GetDataSet("INSERT INTO Parameters VALUES ('Essai', '" & clsMain.StringSQL(value) & "')" & Chr(1) &
                                       "SELECT Valeur FROM [Parameters] WHERE [Param] = 'Essai'" & Chr(1), ds))

        ' The table name "Table" is asserted here, so Fill has to be given that name whatever the
        ' query is.
        Assert.Equal(value, Assert.Single(ds.Tables("Table").Rows)(0))

        ' The statements are committed before the query, so they stay when the query fails.
        Assert.False(clsMain.GetDataSet("INSERT INTO Parameters VALUES ('Garde', '1')" & Chr(1) & "SELECT * FROM Nulle_Part", ds))
        Assert.Contains("Nulle_Part", clsMain.BDDErrMessage)
        Assert.Single(Rows(CabinetConnection, "SELECT * FROM Parameters WHERE Param = 'Garde'"))
    End Sub

    <Fact>
    Public Sub ExecSQLRollsBackEveryStatementWhenOneFails()
        Dim x As New clsMain(CabinetConnection)

        ' The first insert succeeds and the second fails, so the assertion below shows the first
        ' one was undone too.
        Assert.False(clsMain.ExecSQL("INSERT INTO Parameters VALUES ('Annule', '1')" & Chr(1) & "INSERT INTO Nulle_Part VALUES (1)"))

        Assert.Contains("Nulle_Part", clsMain.BDDErrMessage)
        ' GeneriqueSQL with Write puts the raw error text after a fixed French lead-in and a blank
        ' line ("||").
        Assert.Equal("Une erreur s'est produite lors de la tentative d'écriture dans la base avec le message:||" & clsMain.BDDErrMessage, clsMain.GeneriqueSQL(clsMain.eTypeAccesSQL.Write))
        Assert.Empty(Rows(CabinetConnection, "SELECT * FROM Parameters WHERE Param = 'Annule'"))
    End Sub

    <Fact>
    Public Sub GetDataSetMultiNamesItsTablesAndSkipsPiecesWithoutAName()
        Dim ds As DataSet = Nothing
        Dim x As New clsMain(CabinetConnection)

        ' A tab splits a piece into its SQL and its table name. "SELECT 1" has no tab, so it adds
        ' no table and the DataSet holds just "Un" and "Deux", in that order.
        Assert.True(clsMain.GetDataSetMulti("SELECT Login FROM Collaborateurs" & vbTab & "Un" & Chr(1) & "SELECT 1" & Chr(1) &
                                            "SELECT Valeur FROM [Parameters]" & vbTab & "Deux", ds))

        Assert.Equal({"Un", "Deux"}, ds.Tables.Cast(Of DataTable).Select(Function(t) t.TableName))
        Assert.Equal("jdupont", ds.Tables("Un").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub AWrongLoginFailsToOpenAndLeavesTheDataSet()
        Dim ds As New DataSet("avant")
        Dim x As New clsMain(CabinetConnection.Replace("Pwd=melroNor-admin", "Pwd=faux"))

        ' A failed open must return False without replacing or renaming the DataSet that was
        ' passed in.
        Assert.False(clsMain.GetDataSet("SELECT 1", ds))

        Assert.Equal("avant", ds.DataSetName)
        Assert.Contains("melroNor", clsMain.BDDErrMessage)
    End Sub

    <Fact>
    Public Sub TheValueRules()
        ' Spaces and the euro sign are dropped and the comma becomes a point, giving "-1234.50".
        ' Text with no number gives the SQL word Null.
        Assert.Equal("-1234.50", clsMain.ValSQL("-1 234,50 €"))
        Assert.Equal("Null", clsMain.ValSQL("abc"))
        Assert.Equal(0.0, clsMain.GetDBdble(DBNull.Value))
        Assert.Equal(12.0, clsMain.GetDBdble("12"))
        ' 99 matches no eTypeAccesSQL member, so no generic message is asserted.
        Assert.Equal("", clsMain.GeneriqueSQL(CType(99, clsMain.eTypeAccesSQL)))
        ' ParseBDDErr sets the Shared BDDErr: 5 is expected to map to ViolationClePrimaire, and 1
        ' falls into AutreErreur.
        clsMain.ParseBDDErr(5)
        Assert.Equal(clsMain.eBDDErr.ViolationClePrimaire, clsMain.BDDErr)
        clsMain.ParseBDDErr(1)
        Assert.Equal(clsMain.eBDDErr.AutreErreur, clsMain.BDDErr)
    End Sub

End Class
