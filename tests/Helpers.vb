Imports System.Net
Imports System.Reflection

''' <summary>
''' What the tests share: the admin base that run.sh creates, the web services stand-in at the
''' address of app.config, a cabinet base of the tests' own, reflection on Form1's private steps
''' and answering the message boxes that zMsgBox opens.
''' </summary>
Module Helpers

    ' The admin base and its login, as run.sh creates them.
    Public Const AdminConnection As String = "Provider=SQLOLEDB.1;User ID=melroNor;Pwd=melroNor-admin;Initial Catalog=melroNorAdmin;Data Source=127.0.0.1;"
    Public Const CabinetBase As String = "melroNorTestCabinet"
    Public Const CabinetConnection As String = "Provider=SQLOLEDB.1;User ID=melroNor;Pwd=melroNor-admin;Initial Catalog=" & CabinetBase & ";Data Source=127.0.0.1;"
    ' The port of app.config's web service addresses.
    Public Const Prefix As String = "http://127.0.0.1:8097/"

    Public ReadOnly CabFolder As String = Path.Combine(Path.GetTempPath(), "talriTec-cabs")
    Private m_Services As HttpListener

    Public Sub StartServices()
        Directory.CreateDirectory(CabFolder)
        If m_Services Is Nothing OrElse Not m_Services.IsListening Then
            m_Services = WebServices.Program.Start(Prefix, CabFolder, "127.0.0.1", "melroNorAdmin", "melroNor", "melroNor-admin")
        End If
    End Sub

    Public Sub StopServices()
        If m_Services IsNot Nothing Then m_Services.Close()
        m_Services = Nothing
    End Sub

    ''' <summary>Runs the statements on the base of the connection string, through clsMain.</summary>
    Public Sub Exec(ByVal Connection As String, ByVal ParamArray Sql() As String)
        Dim x As New talriTec.clsMain(Connection)
        Assert.True(talriTec.clsMain.ExecSQL(Join(Sql, Chr(1))), talriTec.clsMain.BDDErrMessage)
    End Sub

    Public Function Rows(ByVal Connection As String, ByVal Sql As String) As DataRowCollection
        Dim ds As New DataSet
        Dim x As New talriTec.clsMain(Connection)
        Assert.True(talriTec.clsMain.GetDataSet(Sql, ds), talriTec.clsMain.BDDErrMessage)
        Return ds.Tables(0).Rows
    End Function

    ''' <summary>A cabinet "T001" in Dossiers, its base from cabinet.sql, a user and a licence that is no key.</summary>
    Public Sub MakeCabinet(ByVal Actif As String)
        Dim schema As String = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sql", "cabinet.sql"))
        Exec(AdminConnection, "CREATE DATABASE IF NOT EXISTS " & CabinetBase, "DELETE FROM Dossiers WHERE NumeroDossier = 'T001'",
             "INSERT INTO Dossiers (Nom, NumeroDossier, ChampPerso1, ChampPerso2, ChampPerso3, ChampPerso6) VALUES ('Cabinet test', 'T001', '127.0.0.1', 'melroNor', 'melroNor-admin', '" & CabinetBase & "')",
             "DELETE FROM Install_Log")
        Exec(CabinetConnection, schema.Split(";"c).Where(Function(s) s.Trim() <> "").ToArray())
        Exec(CabinetConnection, "DELETE FROM Collaborateurs", "DELETE FROM Parameters",
             "INSERT INTO Collaborateurs VALUES ('jdupont', 'secret', '" & Actif & "')",
             "INSERT INTO Parameters VALUES ('Licence', 'pas une clé')")
    End Sub

    Public Function InstallLog() As List(Of String)
        Dim l As New List(Of String)
        For Each r As DataRow In Rows(AdminConnection, "SELECT NomOperation, MessageRetour FROM Install_Log")
            l.Add(r(0) & " " & r(1))
        Next
        Return l
    End Function

    Public Function CallPrivate(ByVal Target As Object, ByVal Name As String, ByVal ParamArray Args() As Object) As Object
        Dim types() As Type = Array.ConvertAll(Args, Function(a) a.GetType())
        Return Target.GetType().GetMethod(Name, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic, Nothing, types, Nothing).Invoke(Target, Args)
    End Function

    Public Function GetField(ByVal Target As Object, ByVal Name As String) As Object
        Return Target.GetType().GetField(Name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Target)
    End Function

    Public Sub SetField(ByVal Target As Object, ByVal Name As String, ByVal Value As Object)
        Target.GetType().GetField(Name, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(Target, Value)
    End Sub

    ''' <summary>
    ''' Runs Action; every message box it opens is kept and answered with its button Answer
    ''' ("btOK", "btOui" or "btNon").
    ''' </summary>
    Public Function Answering(ByVal Answer As String, ByVal Action As Action) As List(Of talriTec.dlgMsgBox)
        Dim seen As New List(Of talriTec.dlgMsgBox)
        Dim t As New Timer With {.Interval = 50}

        AddHandler t.Tick,
            Sub()
                Dim dlg As talriTec.dlgMsgBox = Nothing
                For Each f As Form In Application.OpenForms
                    If TypeOf f Is talriTec.dlgMsgBox AndAlso f.Visible AndAlso Not seen.Contains(f) Then dlg = f
                Next
                If dlg IsNot Nothing Then
                    seen.Add(dlg)
                    CType(dlg.Controls(Answer), talriTec.zButton).FireClick()
                End If
            End Sub
        t.Start()
        Try
            Action()
        Finally
            t.Dispose()
        End Try
        Return seen
    End Function

    ''' <summary>A fresh working folder, where the program's C:\melroNor names land off Windows.</summary>
    Public Sub FreshWorkingFolder()
        Dim d As String = Path.Combine(Path.GetTempPath(), "talriTec-tests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Environment.CurrentDirectory = d
    End Sub

End Module
