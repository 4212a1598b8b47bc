' Runs SQL against an OLE DB data source through shared functions that each open their own
' connection from the shared ConnectString and close it before returning. A batch is one string
' with statements separated by Chr(1): ExecSQL runs them all in one transaction, GetDataSet runs
' all but the last in a transaction and loads the last into a DataSet, and GetDataSetMulti loads
' several queries into named tables. On failure they return False and leave the message in
' BDDErrMessage and a category in BDDErr, which GeneriqueSQL turns into a French message.
' ConnectString must be set first, through the constructor or directly.
Imports System.Data.OleDb

Public Class clsMain
    Public Enum eBDDErr
        AutreErreur = 0
        ViolationClePrimaire = 1
    End Enum
    Public Shared ConnectString As String
    Public Shared BDDErrMessage As String


    ''' <summary>
    ''' Only error number 5 maps to ViolationClePrimaire; any other number gives AutreErreur.
    ''' </summary>
    Public Shared Sub ParseBDDErr(ErrNumber As Integer)
        Select Case ErrNumber
            Case 5
                BDDErr = eBDDErr.ViolationClePrimaire
            Case Else
                BDDErr = eBDDErr.AutreErreur
        End Select
    End Sub
    Public Enum eTypeAccesSQL
        Read = 1
        Write = 2
        Delete = 3
        Update = 4
    End Enum
    ''' <summary>
    ''' BDDErr is written only on failure and never reset, so after a success it still holds the
    ''' last failure's category.
    ''' </summary>
    Public Shared BDDErr As eBDDErr

    ''' <summary>
    ''' On success the connection is left open for the caller to close; a failed Open returns False
    ''' with the error recorded.
    ''' </summary>
    Public Shared Function OuvreBase(ByRef BDD As OleDbConnection) As Boolean
        Try
            BDD.ConnectionString = ConnectString
            BDD.Open()
            BDDErrMessage = ""
            Return True
        Catch ex As Exception
            BDDErrMessage = ex.Message
            ParseBDDErr(Err.Number)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Example: "UPDATE ..." &amp; Chr(1) &amp; "SELECT ..." gives Max = 1; k = 0 runs the update
    ''' in the transaction, and k = 1 commits and fills the select into table "Table". A single
    ''' query gives Max = 0 and goes straight to commit and fill. ds is replaced only after the
    ''' connection opens, so a failed open leaves the caller's DataSet as it was.
    ''' </summary>
    Public Shared Function GetDataSet(ByVal CmdSQL As String, ByRef ds As DataSet) As Boolean
        Dim CnxBDD As New OleDbConnection
        Dim cmd As New OleDbCommand
        Dim cb As OleDbTransaction
        Dim k As Integer
        Dim Max As Integer
        Dim sReq As Array
        sReq = Split(CmdSQL, Chr(1))

        'On affecte a la chaine de connexion les informations de connexion
        If OuvreBase(CnxBDD) Then
            ds = New DataSet
            cb = CnxBDD.BeginTransaction
            cmd.Connection = CnxBDD
            cmd.Transaction = cb
            ' A trailing Chr(1) leaves an empty last piece, which is dropped so the query before
            ' it is still used. An empty CmdSQL gives Max = -1, so the loop never runs and the
            ' function closes the connection and returns False.
            If Trim("" & sReq(UBound(sReq))) = "" Then
                Max = UBound(sReq) - 1
            Else
                Max = UBound(sReq)
            End If
            Try
                For k = 0 To Max
                    If k < Max Then
                        cmd.CommandText = sReq(k)
                        cmd.ExecuteNonQuery()
                    Else
                        Dim co As OleDbDataAdapter
                        ' The commit comes before Fill, so if the final query fails the earlier
                        ' statements stay committed while the function returns False.
                        cb.Commit()
                        co = New OleDbDataAdapter(sReq(k), CnxBDD)
                        co.Fill(ds, "Table")
                        CnxBDD.Close()
                        Return True
                    End If
                Next
            Catch ex As Exception
                ' Only a failure before the commit has statements left to roll back.
                If k < Max Then
                    cb.Rollback()
                End If
                CnxBDD.Close()
                BDDErrMessage = ex.Message
                ParseBDDErr(Err.Number)
                Return False
            End Try
            CnxBDD.Close()

        End If
        Return False
    End Function
    ''' <summary>
    ''' No transaction is used here; a failing query ends the loop, but tables already filled stay
    ''' in ds.
    ''' </summary>
    Public Shared Function GetDataSetMulti(ByVal CmdSQL As String, ByRef ds As DataSet) As Boolean
        Dim CnxBDD As New OleDbConnection
        Dim i As Integer
        Dim sReq As Array
        Dim cSplit As Array = Nothing
        Dim tableName As String = ""
        Dim sqlString As String = ""

        sReq = Split(CmdSQL, Chr(1))

        If OuvreBase(CnxBDD) Then
            ds = New DataSet

            Try
                For i = 0 To UBound(sReq)
                    ' Both are cleared for each piece because a piece without a tab sets sqlString
                    ' and then fails on cSplit(1); without the reset, the previous table name
                    ' would remain and that query would fill the previous table.
                    tableName = ""
                    sqlString = ""
                    Try
                        ' Each piece is "SQL Chr(9) table name". A piece without a tab, or with
                        ' either field empty, is skipped without error.
                        cSplit = Split(sReq(i), Chr(9))
                        sqlString = cSplit(0)
                        tableName = cSplit(1)
                    Catch ex As Exception
                    End Try
                    If sqlString <> "" And tableName <> "" Then
                        Dim co As OleDbDataAdapter
                        co = New OleDbDataAdapter(sqlString, CnxBDD)
                        co.Fill(ds, tableName)
                    End If
                Next
                CnxBDD.Close()
            Return True

            Catch ex As Exception
                CnxBDD.Close()
                BDDErrMessage = ex.Message
                ParseBDDErr(Err.Number)
                Return False
            End Try
        End If
        Return False
    End Function
    ''' <summary>
    ''' All non-blank pieces run in one transaction: either all commit or, on the first failure, all
    ''' roll back. Blank pieces are skipped, so an empty CmdSQL commits an empty transaction and
    ''' returns True.
    ''' </summary>
    Public Shared Function ExecSQL(ByVal CmdSQL As String) As Boolean
        Dim CnxBDD As New OleDbConnection
        Dim Cmd As New OleDbCommand
        Dim cb As OleDbTransaction
        Dim k As Integer


        Dim sReq As Array
        sReq = Split(CmdSQL, Chr(1))

        If OuvreBase(CnxBDD) Then
            cb = CnxBDD.BeginTransaction
            Cmd.Transaction = cb
            Cmd.Connection = CnxBDD
            Try
                For k = 0 To UBound(sReq)
                    If Trim("" & sReq(k)) <> "" Then
                        Cmd.CommandText = sReq(k)
                        Cmd.ExecuteNonQuery()
                    End If
                Next
                cb.Commit()
                CnxBDD.Close()
                Return True
            Catch ex As Exception
                cb.Rollback()
                CnxBDD.Close()
                BDDErrMessage = ex.Message
                ParseBDDErr(Err.Number)
                Return False
            End Try

        End If
        Return False
    End Function

    ''' <summary>
    ''' Doubles each single quote so the text can sit inside a quoted SQL literal: it's becomes
    ''' it''s.
    ''' </summary>
    Public Shared Function StringSQL(ByVal SQL As String) As String
        Return Replace(SQL, "'", "''")
    End Function

    ''' <summary>
    ''' Keeps a leading minus and the digits, turns each comma or period into a period and drops
    ''' everything else. Example: " -1 234,50" becomes "-1234.50", and "abc" becomes the literal
    ''' Null. Every separator is kept, so "1.234,5" becomes "1.234.5".
    ''' </summary>
    Public Shared Function ValSQL(ByVal Chaine As String) As String
        Dim strx As String
        Dim i As Integer
        strx = ""
        Chaine = Trim("" & Chaine)
        If Left(Chaine & " ", 1) = "-" Then
            strx = "-"
            Chaine = Mid(Chaine, 2)
        End If
        For i = 1 To Len(Chaine)
            If Mid(Chaine, i, 1) >= "0" And Mid(Chaine, i, 1) <= "9" Then
                strx = strx & Mid(Chaine, i, 1)
            ElseIf Mid(Chaine, i, 1) = "," Or Mid(Chaine, i, 1) = "." Then
                strx = strx & "."
            End If
        Next
        If strx = "" Then
            strx = "Null"
        End If
        Return strx
    End Function

    ''' <summary>
    ''' Returns 0 whenever CType fails, for example on DBNull.Value or non-numeric text; text is
    ''' parsed with the current culture.
    ''' </summary>
    Public Shared Function GetDBdble(ByVal Valeur) As Double
        Dim x As Double = 0

        Try
            x = CType(Valeur, Double)
        Catch ex As Exception
        End Try
        Return x
    End Function
    ''' <summary>
    ''' Sets the shared ConnectString, so the last clsMain constructed decides the connection for
    ''' every shared call.
    ''' </summary>
    Public Sub New(ConnectionString As String)
        ConnectString = ConnectionString
    End Sub

    ''' <summary>
    ''' Each message ends with "||" and the last stored BDDErrMessage; a value outside the enum
    ''' returns an empty string.
    ''' </summary>
    Public Shared Function GeneriqueSQL(eType As eTypeAccesSQL) As String
        Dim strMessage As String = ""
        Select Case eType
            Case eTypeAccesSQL.Write
                strMessage = "Une erreur s'est produite lors de la tentative d'écriture dans la base avec le message:||" & BDDErrMessage
            Case eTypeAccesSQL.Read
                strMessage = "Une erreur s'est produite lors la lecture de la base avec le message:||" & BDDErrMessage
            Case eTypeAccesSQL.Delete
                strMessage = "Une erreur s'est produite lors de la tentative de suppression dans la base avec le message:||" & BDDErrMessage
            Case eTypeAccesSQL.Update
                strMessage = "Une erreur s'est produite lors de la tentative de mise à jour de la base avec le message:||" & BDDErrMessage
        End Select
        Return strMessage
    End Function

End Class
