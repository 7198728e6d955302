' Keeps and shows the list of users currently connected to the database, with two data sources
' chosen by the connection provider. With the SQL Native Client provider the list comes from the
' server's own sessions; otherwise each user signs in and out of a UserDaten table in a separate
' Access file, which is created on first use. UserListeInit must run first, because every other
' method reads paths or the user number from Info. Each method reports errors through the shared
' error handler instead of throwing.
Imports hvwDBCon
Imports System.IO

Public Class hvwUserListe
    Dim Info As hvwZwInfo.hvwZwInfo
    Dim UsrConn As New hvwDBConNET
    Dim Usr_Data As New DataTable
    Dim UserDbDrivePathName As String
    Dim err As New hvwAllgError.hvwAllgError
    Public usrNr As Integer


    Public Sub UserListeInit(nf As Object)
        Info = nf
    End Sub
    Public Sub CheckUserListe()
        Try
            If UsrConn.provider <> "SQLNCLI10" Then
                'zuerst testen, ob User.mdb vorhanden ist
                UserDB_Chk()
                ' UserDB_Chk has just pointed pfad at User.mdb, so this query reads the sign-in
                ' table rather than the main database.
                Usr_Data = UsrConn.abfrageAusführen("SELECT * FROM UserDaten ORDER BY Nummer")
            Else
                UsrConn.pfad = Info.HvDbPfadMand
                Usr_Data = UsrConn.abfrageAusführen(
                "select distinct loginame as name " +
                "FROM sys.sysprocesses where [dbid] not in(0,1,4)"
                )
            End If
            Dim AnzValues As Integer = Usr_Data.Rows.Count
            Dim UserList As String = ""
            Dim i As Integer = 1

            For Each row As DataRow In Usr_Data.Rows
                ' Format pads the counter to two digits: 1 becomes "01", while 12 stays "12".
                ' DataTable column names ignore case, so the SQL alias "name" is found too.
                UserList &= Format(i, "00") & " : " & row("Name") & vbCrLf
                i = i + 1
            Next
            If AnzValues > 0 Then
                MsgBox("Anzahl Datenbankverbindungen: " & AnzValues & vbCrLf & vbCrLf &
                    "Nr : Benutzername " & vbCrLf &
                    "========================================" & vbCrLf &
                    UserList, vbOKOnly + vbInformation, "Benutzerliste")
            Else
                MsgBox("Es sind derzeit keine Benutzer angemeldet! ", vbOKOnly + vbInformation, "Keine User angemeldet")
            End If
        Catch ex As Exception
            err.ProgrammName = "frmEinstellungen, in CheckUserListe"
            err.VbStandardFehler(ex)

        Finally
            ' Runs on success and on error, so the connection is always closed.
            UsrConn.schließen()
        End Try
    End Sub
    ' An- und Abmeldung: der Benutzer Info.UserNr kommt mit seinem Namen in UserDaten, die CheckUserListe auflistet.
    Public Sub UserAnmelden(name As String)
        ' Deleting first means signing in again with the same number replaces the row instead of
        ' adding a duplicate.
        UserAbmelden()
        UserDatenÄndern("INSERT INTO UserDaten (Nummer, Name) VALUES (?, ?)", Info.UserNr, name)
    End Sub

    Public Sub UserAbmelden()
        UserDatenÄndern("DELETE FROM UserDaten WHERE Nummer = ?", Info.UserNr)
    End Sub

    Private Sub UserDatenÄndern(abfrage As String, ParamArray werte() As Object)
        Try
            ' With the SQL provider the list comes from server sessions, so UserDaten is not
            ' written.
            If UsrConn.provider = "SQLNCLI10" Then Exit Sub
            UserDB_Chk()
            UsrConn.verbinden()
            Using cmd As New JetOleDb.OleDbCommand(abfrage, UsrConn.OLEconnection)
                For Each wert In werte
                    ' OleDb parameters bind by position, so werte must follow the order of the ?
                    ' marks.
                    cmd.Parameters.Add(New JetOleDb.OleDbParameter("?", wert))
                Next
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            err.ProgrammName = "hvwUserListe, in UserDatenÄndern"
            err.VbStandardFehler(ex)
        Finally
            UsrConn.schließen()
        End Try
    End Sub

    Public Sub UserDB_Chk()
        Try

            ' Drops the last six characters and appends User.mdb; a path ending in "X1.mdb"
            ' becomes the same folder plus "User.mdb".
            UserDbDrivePathName = Left(Info.HvDbPfadAllg,
                    Len(Info.HvDbPfadAllg) - 6) + "User.mdb"
            UsrConn.pfad = UserDbDrivePathName
            'zuerst festellen ob die Datei überhaupt existiert
            If (File.Exists(UserDbDrivePathName) = True) Then

                If UsrConn.verbinden = True Then
                Else
                End If
            Else
                Dim UserDB As New hvwDBConNET
                'neu erzeugen
                UserDB.pfad = UsrConn.pfad
                ' A missing file is created together with an empty UserDaten table.
                UserDB.datenBankErstellen()
                UserDB.verbinden()
                UserDB.abfrageAusführen("CREATE TABLE UserDaten (" _
                            + "Nummer INTEGER, " _
                            + "Name TEXT" _
                            + ");")
                UserDB.schließen()
            End If


        Catch ex As Exception
            err.ProgrammName = "frmEinstellungen, in UserDB_Chk"
            err.VbStandardFehler(ex)
        End Try
    End Sub

End Class
