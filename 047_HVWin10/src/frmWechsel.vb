''' <summary>
''' Lets the user switch the active booking year, client (Mandant) or logged-in user, depending on
''' Art, which must be set before the form loads. The Load handler adapts the labels and layout to
''' that mode and prefills the input with the current value. cmdOk_Click then validates the input
''' against the databases and, only if every check passes, writes the new value into the shared Info
''' object and closes the form. If the target client database turns out to be corrupt,
''' DefekteDbSperre locks the form so that only the repair and cancel buttons remain usable, and
''' cmdRepairDb_Click unlocks it after a successful repair. A user switch also rebuilds
''' Info.Zugriffsrecht from the UserPermissions table through berechtigungenSetzen.
''' </summary>
Public Class frmWechsel
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Selects which of the three switch modes the form runs in; Load and cmdOk_Click branch on it,
    ''' and a value outside these three leaves the labels as designed and makes OK do nothing.
    ''' </summary>
    Enum WechselArt
        BuchungsJahr = 1
        Mandant = 2
        Benutzer = 3
    End Enum
    ''' <summary>
    ''' Must be assigned by the caller before the form is shown, because the Load handler reads it
    ''' only once.
    ''' </summary>
    Public Art As WechselArt
    ''' <summary>
    ''' Path of the corrupt client database reported by the trial connection in cmdOk_Click;
    ''' cmdRepairDb_Click passes it to the repair dialog and clears it after a successful repair.
    ''' </summary>
    Private corruptDbFile As String = ""
    ''' <summary>
    ''' Name passed to the event log when the client is switched, so the caller should set it before
    ''' OK is pressed.
    ''' </summary>
    Public UserName As String = ""
    ''' <summary>
    ''' Connection reused for each user lookup in the general database; its pfad is set again before
    ''' every query.
    ''' </summary>
    Private ChkCon As New hvwDBCon.hvwDBConNET
    Private ChkData As DataTable
    ''' <summary>
    ''' Plain password typed by the user; passwVerschlüsseln reads it from this field rather than
    ''' taking a parameter.
    ''' </summary>
    Private entschlPassw As String
    ''' <summary>
    ''' Encoded form built by passwVerschlüsseln and compared with the stored UserPass column.
    ''' </summary>
    Private verschlPassw As String

    ''' <summary>
    ''' Bound to VisibleChanged as well as FormClosed, so ChkCon is closed when the form is shown,
    ''' hidden and closed.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles MyBase.VisibleChanged, MyBase.FormClosed
        ChkCon.schließen()
    End Sub

    ''' <summary>
    ''' The repair button stays hidden until a corrupt database is detected in the client branch of
    ''' cmdOk_Click.
    ''' </summary>
    Private Sub frmWechsel_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        cmdRepairDb.Visible = False
        ToolBar.Visible = False
        MenuBar.Visible = False

        If Art = WechselArt.BuchungsJahr Then
            Me.Text = "Buchungsjahr wechseln..."
            lblBisherigeEinstellung.Text = "Bisheriges Buchungsjahr:"
            lblEinstellung.Text = Info.Buchungsjahr.ToString
            lblNeueEinstellung.Text = "Neues Buchungsjahr:"
            ' The year limit of 4 and the client limit of 2 further down match the four-digit year
            ' and the two-digit "00" client format used in the paths.
            inpNeueEinstellung.MaxWert = 4
        ElseIf Art = WechselArt.Mandant Then
            Me.Text = "Mandant wechseln..."
            lblBisherigeEinstellung.Text = "Bisherige Mandantauswahl:"
            ' Shows the client with two digits, e.g. 3 becomes "03", the same format used for the
            ' hvNN.mdb file name.
            lblEinstellung.Text = Format(Info.MandantNummer, "00")
            lblNeueEinstellung.Text = "Neue Mandantauswahl:"
            inpNeueEinstellung.MaxWert = 2

        ElseIf Art = WechselArt.Benutzer Then
            Me.Text = "Benutzer wechseln..."
            lblBisherigeEinstellung.Text = "Angemeldeter Benutzer:"
            lblEinstellung.Text = Info.UserNr.ToString
            lblNeueEinstellung.Text = "Anmelden als folgender Benutzer:"
            inpNeueEinstellung.MaxWert = 4

            ' In user mode the hidden password row is moved under the new-setting row, and the
            ' form and both buttons are pushed down 40 pixels to make room.
            lblPassw.Top = lblNeueEinstellung.Top + lblNeueEinstellung.Height + 6
            inpPasswort.Top = inpNeueEinstellung.Top + inpNeueEinstellung.Height + 6

            lblPassw.Left = lblNeueEinstellung.Left
            inpPasswort.Left = inpNeueEinstellung.Left

            Me.Height = Me.Height + 40

            cmdOk.Top = lblPassw.Top + 40
            cmdAbbrechen.Top = lblPassw.Top + 40

            lblPassw.Visible = True
            inpPasswort.Visible = True

        End If
        ' Prefills the input with the current value, so pressing OK without editing reruns the
        ' checks for the same year or client, or simply closes in user mode.
        inpNeueEinstellung.Text = lblEinstellung.Text

    End Sub

    Private Sub cmdOk_Click(sender As System.Object, e As System.EventArgs) Handles cmdOk.Click
        If Art = WechselArt.BuchungsJahr Then
            Try
                ' A non-numeric entry throws here and is caught below, so it produces the same
                ' "not found" warning as a missing table.
                Dim iJahr As Integer = Convert.ToInt32(inpNeueEinstellung.Text)
                Using DBCon As New hvwDBCon.hvwDBConNET
                    DBCon.pfad = Info.HvDbPfadMand
                    ' Only checks that a table named after the year exists, e.g. 2023 gives
                    ' ObjKanzleiBuchungen2023; the filter only keeps the probe small and the
                    ' returned rows are never used.
                    ChkData = DBCon.abfrageAusführen("SELECT * FROM ObjKanzleiBuchungen" & iJahr.ToString & " WHERE BuObjNr = 999999")
                    If ChkData Is Nothing Then
                        MsgBox("Es wurde kein Buchungsjahr unter dieser Auswahl gefunden.", MsgBoxStyle.Exclamation, "Warnung")
                        Exit Sub
                    End If
                End Using

            Catch ex As Exception
                MsgBox("Es wurde kein Buchungsjahr unter dieser Auswahl gefunden.", MsgBoxStyle.Exclamation, "Warnung")
                Exit Sub
            End Try

            ' Reached only after the probe succeeded, so the conversion cannot fail here.
            Info.Buchungsjahr = Convert.ToInt32(inpNeueEinstellung.Text)

            ' Close followed by Dispose ends the dialog; the caller reads the result from Info
            ' instead of from the form.
            Me.Close()
            Me.Dispose()
        ElseIf Art = WechselArt.Mandant Then
            ' IsNumeric is checked first and OrElse short-circuits, so Convert never sees
            ' non-numeric text.
            If Not IsNumeric(inpNeueEinstellung.Text) OrElse Convert.ToInt32(inpNeueEinstellung.Text) = 0 Then
                MsgBox("Es gibt keinen Mandanten mit der Nummer 0 oder leerem Text. ", MsgBoxStyle.Exclamation, "Falsche Eingabe")
                Exit Sub
            End If

            ' Client numbers above the licensed count are refused before any file or database
            ' access.
            If Info.MaxMandanten < Convert.ToInt32(inpNeueEinstellung.Text) Then
                MsgBox("Für diesen Mandanten haben Sie keine ausreichende Lizenz. Zugriff verweigert.", MsgBoxStyle.Critical, "Zugriff verweigert")
                Exit Sub
            End If

            ' The new client database is looked for in the folder of the current one, e.g.
            ' C:\Daten\hv01.mdb with input 3 gives C:\Daten\hv03.mdb.
            Dim sDbPfadMand As String = System.IO.Path.GetDirectoryName(Info.HvDbPfadMand)
            ' GetDirectoryName returns a folder without a trailing separator except for a drive
            ' root such as "C:\", so the backslash is added only when missing.
            If Not sDbPfadMand.EndsWith("\") Then sDbPfadMand &= "\"
            sDbPfadMand &= "hv" & Format(CInt(inpNeueEinstellung.Text), "00") & ".mdb"
            If Not System.IO.File.Exists(sDbPfadMand) Then
                MsgBox("Es wurde keine Mandanten-Datenbank unter dieser Auswahl gefunden.", MsgBoxStyle.Exclamation, "Warnung")
                Exit Sub
            End If

            ChkCon.pfad = Info.HvDbPfadAllg
            ' Permissions come from the general database, not from the client database, and are
            ' looked up for the user who is currently logged in.
            ChkData = ChkCon.abfrageAusführen("SELECT * FROM UserDaten WHERE UserNr = " & Info.UserNr)
            If ChkData.Rows.Count = 0 Then
                MsgBox("Fehler beim Laden der Zugriffsberechtigungen. Benutzer nicht gefunden.", MsgBoxStyle.Critical, "Fehler")
                Exit Sub
            End If
            ' UserMandanten holds client numbers separated by commas; wrapping the search in
            ' commas keeps client 1 from matching 11, and CInt turns "03" into "3" so leading
            ' zeros do not matter.
            Dim sMandanten As String = ChkData.Rows(0).Item("UserMandanten").ToString
            If Not sMandanten.Contains("," & CInt(inpNeueEinstellung.Text).ToString & ",") Then
                MsgBox("Für diesen Mandanten haben Sie nicht ausreichende Berechtigungen. Zugriff verweigert.", MsgBoxStyle.Critical, "Zugriff verweigert")
                Exit Sub
            End If

            ' The trial connection only tests whether the file can be opened; it is closed right
            ' away on both paths.
            Dim neuCon As New hvwDBCon.hvwDBConNET
            neuCon.pfad = sDbPfadMand
            ' A failure that reports a corrupt file locks the form and keeps the current client,
            ' leaving only cancel and repair usable.
            If Not neuCon.verbinden() And neuCon.corruptDbFile.Length > 0 Then ' Datenbank korrupt?
                corruptDbFile = neuCon.corruptDbFile
                DefekteDbSperre(False) ' Allek sperren, nur Repier-Button freigeben
                If neuCon IsNot Nothing Then neuCon.schließen()
                Exit Sub
            End If

            If neuCon IsNot Nothing Then neuCon.schließen()  ' Verbindung nur versuchen und gleich wieder schließen
            ' The logout event is written to the old client database with the old client number,
            ' so these two calls must stay ahead of the updates to Info below.
            Dim evlGg As New selreDex.EventLog(Info.HvDbPfadMand, err)
            evlGg.removeEvent(Info.UserNr, UserName, "Abmeldung", Info.MandantNummer)
            ' Switching the client only changes the path and number in Info; the caller has to
            ' reopen its own connections afterwards.
            Info.HvDbPfadMand = sDbPfadMand
            Info.MandantNummer = Convert.ToInt32(inpNeueEinstellung.Text)

            Me.Close()
            Me.Dispose()

        ElseIf Art = WechselArt.Benutzer Then
            Dim number As Integer = 0
            ' Unparsable text, a number outside 1000 to 9999 other than 0, or the current user
            ' number all close the form silently without any change; e.g. 999 closes, while 0 and
            ' 1234 go on to the checks.
            Dim parsOk As Boolean = Int32.TryParse(inpNeueEinstellung.Text, number)
            If Not parsOk Then
                Me.Close()
                Me.Dispose()
                Exit Sub
            ElseIf (number < 1000 Or number > 9999) And (number <> 0) Then
                Me.Close()
                Me.Dispose()
                Exit Sub
            ElseIf number = Info.UserNr Then
                Me.Close()
                Me.Dispose()
                Exit Sub
            End If

            ' An empty password is refused before any database lookup.
            If inpPasswort.Text = "" Then
                MsgBox("Passwort nicht gefunden.", MsgBoxStyle.Critical, "Ungültiges Passwort")
                Exit Sub
            End If

            ChkCon.pfad = Info.HvDbPfadAllg
            ' Loads the target user's record, which supplies the stored password, expiry date and
            ' client list checked below.
            ChkData = ChkCon.abfrageAusführen("SELECT * FROM UserDaten WHERE UserNr = " & number)
            If ChkData.Rows.Count = 0 Then
                MsgBox("Fehler beim Laden der Zugriffsberechtigungen. Benutzer nicht gefunden.", MsgBoxStyle.Critical, "Fehler")
                Exit Sub
            End If

            ' The typed text is encoded and then compared as a string with the stored value; if
            ' the encoding fails, passwVerschlüsseln has already reported the error, so this just
            ' exits.
            entschlPassw = inpPasswort.Text
            If Not passwVerschlüsseln() Then
                Exit Sub
            Else
                If Not String.Equals(verschlPassw, ChkData.Rows(0).Item("UserPass").ToString) Then
                    MsgBox("Passwort nicht gefunden.", MsgBoxStyle.Critical, "Ungültiges Passwort")
                    Exit Sub
                End If
            End If

            Dim Datum As Date

            ' The expiry column must hold a date; an empty or non-date value is treated as an
            ' invalid password rather than one that never expires.
            Dim oDatum As Object = ChkData.Rows(0).Item("UserGueltigBis")
            If IsDate(oDatum) Then
                Datum = CDate(oDatum)
                Select Case Datum
                    ' Only an expiry before the current date and time blocks the switch; an expiry
                    ' later on the same day still allows it.
                    Case Is < Now
                        MsgBox("Das eingegebene Passwort hat per " & Datum & " seine Gültigkeit verloren!" & vbNewLine & "Bitte wenden Sie sich an einen Administrator!", MsgBoxStyle.Critical, "Fehler")
                        Exit Sub
                End Select
            Else
                MsgBox("Bei der Überprüfung nach dem Ablaufdatum für das eingegebene Passwort ist ein Fehler eingetreten. Das Passwort ist somit nicht gültig.", MsgBoxStyle.Critical, "Fehler")
                Exit Sub
            End If

            Dim sMandanten As String
            sMandanten = ChkData.Rows(0).Item("UserMandanten").ToString
            ' The new user must be allowed to work in the client that is already open, using the
            ' same comma-wrapped match as the client switch.
            If Not sMandanten.Contains("," & Info.MandantNummer.ToString & ",") Then
                MsgBox("Für diesen Mandanten stehen keine Berechtigungen zur Verfügung." & vbNewLine & "Bitte kontaktieren Sie einen Administrator.", MsgBoxStyle.Critical, "Fehler")
                Exit Sub
            Else
                ' Permissions for the new user are applied to Info twice, once by
                ' clsPermissionFactory and once by the local berechtigungenSetzen below.
                Dim result As clsPermissionFactory
                result = New clsPermissionFactory
                result.berechtigungenSetzen(number, Info)


                ' das rausgschmissene (oder nie gehabte) Haupt.berechtigungenSetzen( )
                berechtigungenSetzen(number, Info)

                ' The user list is set up and the current user is logged out while Info.UserNr
                ' still holds the previous user number; only then does the line below store the
                ' new one.
                Dim userListe As New hvwUserListe
                userListe.UserListeInit(Info)
                userListe.UserAbmelden()
                Info.UserNr = number

                Me.Close()
                Me.Dispose()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Alle Controls Sperren außer Abbrechen-button, Bedienfunktion für die neue, zusätzliche Prozedur rerpId funktioniert nur bei nicht defekten Datenbanken
    ''' </summary>
    ''' <param name="bEnabled">True/False: alle Controls werden Enabled/Visible</param>
    ''' <remarks>Der Clou, wir benötigen hier keine Eigenscharen (Enbled/Visible)</remarks>
    Private Sub DefekteDbSperre(ByVal bEnabled As Boolean)
        ' Only the form's direct child controls are visited; controls inside containers follow
        ' their container's Enabled state.
        For Each ctrl As Control In Me.Controls
            ' Alle Controls außer CommandButtons mit Name: Abbrechen und DbRepiereStatus
            If ctrl.Name = cmdAbbrechen.Name Then
                ' Command Abbrechen steht zur Freigabe bereit
                Continue For
            End If

            ' The repair button is skipped here because it is always set to the opposite of
            ' bEnabled after the loop.
            If ctrl.Name = cmdRepairDb.Name Then
                Continue For
            End If

            ctrl.Enabled = bEnabled
        Next
        ' With bEnabled False the repair button is the only enabled control besides cancel, which
        ' this method never changes.
        cmdRepairDb.Enabled = Not bEnabled
        cmdRepairDb.Visible = Not bEnabled
        ' Forces the changed enabled states to paint before the event handler returns.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Encodes entschlPassw into verschlPassw and returns False only if an exception occurred,
    ''' after it has been reported through err.
    ''' </summary>
    Private Function passwVerschlüsseln() As Boolean
        ' True = Passwort erfolgreich verschlüsselt
        ' False = Verschlüsselung fehlgeschlagen

        Dim Index As Integer
        Dim Laenge As Integer
        Dim posPassw As Integer
        Dim Buchstabe As String
        Dim Wert As Integer
        Dim neuerWert As String

        Try
            ' Trailing spaces are dropped, so "abc  " encodes the same way as "abc".
            entschlPassw = RTrim(entschlPassw)
            ' Starting from Nothing works because string concatenation in VB treats Nothing as an
            ' empty string.
            verschlPassw = Nothing
            Laenge = Len(entschlPassw)

            ' Each character is upper-cased, its Asc code is multiplied by 3 and written as four
            ' digits, e.g. "ab" gives 65*3=195 and 66*3=198, so "01950198"; as a result the
            ' comparison ignores case.
            For Index = 1 To Laenge
                posPassw = (Index * 4) - 3
                Buchstabe = Mid(entschlPassw, Index, 1)
                Buchstabe = UCase(Buchstabe)
                Wert = Asc(Buchstabe)
                Wert = Wert * 3
                neuerWert = Format(Wert, "0000")
                verschlPassw = verschlPassw & neuerWert
            Next

            Return True
        Catch ex As Exception
            ' Sets the name that the shared error reporter shows for this failure.
            err.ProgrammName = "frmAnmeld, in passwVerschlüsseln"
            err.VbStandardFehler()
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Builds the user's rights by starting from the template rows stored under UserNr 0 and
    ''' overlaying the user's own rows, then assigns each right to info.Zugriffsrecht by its
    ''' position; the same info object is changed in place and also returned.
    ''' </summary>
    Public Function berechtigungenSetzen(ByVal userNr As Integer, ByVal info As hvwZwInfo.hvwZwInfo) As hvwZwInfo.hvwZwInfo
        Dim DBCon As New hvwDBCon.hvwDBConNET
        Dim DBCon2 As New hvwDBCon.hvwDBConNET
        Dim InputData, FullPermDt As DataTable
        DBCon.pfad = info.HvDbPfadAllg
        DBCon2.pfad = info.HvDbPfadAllg
        ' Both queries are ordered by UserListenIndex; that order is what the positional reads
        ' below depend on.
        InputData = DBCon2.abfrageAusführen("SELECT * FROM UserPermissions WHERE UserNr = " & userNr & " ORDER BY UserListenIndex")
        FullPermDt = DBCon2.abfrageAusführen("SELECT * FROM UserPermissions WHERE UserNr = 0 ORDER BY UserListenIndex")

        Dim SrtView As New DataView(FullPermDt)
        ' Sorting by program name and group lets Find locate the template row that matches each of
        ' the user's rows.
        SrtView.Sort = "UserProgrammName, UserProgrammGruppe"

        Dim i As Integer
        Dim index As Integer
        Dim Size As Integer = InputData.Rows.Count - 1
        Dim SearchList(1) As Object

        For i = 0 To Size
            SearchList(0) = InputData.Rows(i).Item("UserProgrammName")
            SearchList(1) = InputData.Rows(i).Item("UserProgrammGruppe")
            ' A user row with no matching template row gives -1 and is ignored; template rows the
            ' user has no row for keep the template's value.
            index = SrtView.Find(SearchList)
            ' Writing through the view changes the row in the in-memory template table; nothing
            ' here saves it back to the database.
            If index >= 0 Then SrtView(index).Item("UserBerechtigung") = InputData.Rows(i).Item("UserBerechtigung")
        Next

        ' Clearing the sort returns the view to table order, i.e. UserListenIndex order, so index
        ' n below is the n-th template row; the template must therefore contain at least 115 rows
        ' in this fixed order.
        SrtView.Sort = ""

        info.Zugriffsrecht.BenutzerStamm = RechtZuweisungFactory(SrtView(0).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.FirmenStamm = RechtZuweisungFactory(SrtView(1).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.MandantenStamm = RechtZuweisungFactory(SrtView(2).Item("UserBerechtigung").ToString)

        info.Zugriffsrecht.ObjLöschen = RechtZuweisungFactory(SrtView(3).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.BeLöschen = RechtZuweisungFactory(SrtView(4).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.HeLöschen = RechtZuweisungFactory(SrtView(5).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.SollHabenPrüfung = RechtZuweisungFactory(SrtView(6).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.DBReperatur = RechtZuweisungFactory(SrtView(7).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.NormdatenträgerPrüfen = RechtZuweisungFactory(SrtView(8).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.ObjAuslagern = RechtZuweisungFactory(SrtView(9).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.BuchungLöschen = RechtZuweisungFactory(SrtView(10).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.BnSätzePrüfen = RechtZuweisungFactory(SrtView(11).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.ObjBankkontoBezÄndern = RechtZuweisungFactory(SrtView(12).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.VorschrAnalysieren = RechtZuweisungFactory(SrtView(13).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.VorschrDatPrüfen = RechtZuweisungFactory(SrtView(14).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.BnNrPrüfen = RechtZuweisungFactory(SrtView(15).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.IBANKonverter = RechtZuweisungFactory(SrtView(16).Item("UserBerechtigung").ToString)

        info.Zugriffsrecht.Adressstamm = RechtZuweisungFactory(SrtView(17).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.Textestamm = RechtZuweisungFactory(SrtView(18).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.FaStamm = RechtZuweisungFactory(SrtView(19).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.Schlüsselstamm = RechtZuweisungFactory(SrtView(20).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.Postenstamm = RechtZuweisungFactory(SrtView(21).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.Postengruppe = RechtZuweisungFactory(SrtView(22).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.BkBlockPosStamm = RechtZuweisungFactory(SrtView(23).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.ÖNORMPosStamm = RechtZuweisungFactory(SrtView(24).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.BuTexteStamm = RechtZuweisungFactory(SrtView(25).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.Darlehenstamm = RechtZuweisungFactory(SrtView(26).Item("UserBerechtigung").ToString)

        info.Zugriffsrecht.ObjBeiblattStamm = RechtZuweisungFactory(SrtView(27).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.ObjHMZResStamm = RechtZuweisungFactory(SrtView(28).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.ObjStamm = RechtZuweisungFactory(SrtView(29).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.SachkontenStamm = RechtZuweisungFactory(SrtView(30).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.ObjDirektbuchen = RechtZuweisungFactory(SrtView(31).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.ObjBuJournalDruck = RechtZuweisungFactory(SrtView(32).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.SachkontenBewegungen = RechtZuweisungFactory(SrtView(33).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.SachkontenAuszug = RechtZuweisungFactory(SrtView(34).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.SachkontenSaldenListe = RechtZuweisungFactory(SrtView(35).Item("UserBerechtigung").ToString)

        info.Zugriffsrecht.UStVoranmeldung = RechtZuweisungFactory(SrtView(36).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.UStJahreserklärung = RechtZuweisungFactory(SrtView(37).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.Monatswechsel = RechtZuweisungFactory(SrtView(38).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.Jahreswechsel = RechtZuweisungFactory(SrtView(39).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.Lohnverrechnung = RechtZuweisungFactory(SrtView(40).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.AllgBuSchnittstelle = RechtZuweisungFactory(SrtView(41).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.BkAbr = RechtZuweisungFactory(SrtView(42).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.ÖNORMAbr = RechtZuweisungFactory(SrtView(43).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.HauptMietzinsRes = RechtZuweisungFactory(SrtView(44).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.BilanzSaldenListe = RechtZuweisungFactory(SrtView(45).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.BilanzGuV = RechtZuweisungFactory(SrtView(46).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.Rechnungswesen = RechtZuweisungFactory(SrtView(47).Item("UserBerechtigung").ToString)

        info.Zugriffsrecht.BeBnStamm = RechtZuweisungFactory(SrtView(48).Item("UserBerechtigung").ToString)
        ' This right is not read from its own row but copied from ObjDirektbuchen, as are
        ' HeDirektbuchen, KredDirektbuchen and DebDirektbuchen.
        info.Zugriffsrecht.BeBnDirektbuchen = info.Zugriffsrecht.ObjDirektbuchen
        info.Zugriffsrecht.BuchungZahlscheine = RechtZuweisungFactory(SrtView(50).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.BuchungEinzüge = RechtZuweisungFactory(SrtView(51).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.BeBnJournalDruck = RechtZuweisungFactory(SrtView(52).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.BnKontobewegungen = RechtZuweisungFactory(SrtView(53).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.BnInternetExport = RechtZuweisungFactory(SrtView(54).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.BnKontoAuszüge = RechtZuweisungFactory(SrtView(55).Item("UserBerechtigung").ToString)

        info.Zugriffsrecht.EinzügeNormdatenträger = RechtZuweisungFactory(SrtView(56).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.GuRListe = RechtZuweisungFactory(SrtView(57).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.Mahndruck = RechtZuweisungFactory(SrtView(58).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.IndexStamm = RechtZuweisungFactory(SrtView(59).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.Wertsicherung = RechtZuweisungFactory(SrtView(60).Item("UserBerechtigung").ToString)

        info.Zugriffsrecht.HeKontenstamm = RechtZuweisungFactory(SrtView(61).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.HeDirektbuchen = info.Zugriffsrecht.ObjDirektbuchen
        info.Zugriffsrecht.HeKontoauszug = RechtZuweisungFactory(SrtView(63).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.HeKontobewegung = RechtZuweisungFactory(SrtView(64).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.Honorarrechnung = RechtZuweisungFactory(SrtView(65).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.HeAbr = RechtZuweisungFactory(SrtView(66).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.HeBeiblatt = RechtZuweisungFactory(SrtView(67).Item("UserBerechtigung").ToString)

        info.Zugriffsrecht.Kreditorenstamm = RechtZuweisungFactory(SrtView(68).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.KredDirektbuchen = info.Zugriffsrecht.ObjDirektbuchen
        info.Zugriffsrecht.KredKontobewegungen = RechtZuweisungFactory(SrtView(70).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.KredKontoauszug = RechtZuweisungFactory(SrtView(71).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.KredSaldenlisten = RechtZuweisungFactory(SrtView(72).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.Debitorenstamm = RechtZuweisungFactory(SrtView(73).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.DebDirektbuchen = info.Zugriffsrecht.ObjDirektbuchen
        info.Zugriffsrecht.DebKontobewegungen = RechtZuweisungFactory(SrtView(75).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.DebKontoauszug = RechtZuweisungFactory(SrtView(76).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.DebSaldenlisten = RechtZuweisungFactory(SrtView(77).Item("UserBerechtigung").ToString)

        info.Zugriffsrecht.BLZStamm = RechtZuweisungFactory(SrtView(78).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.Bankkontenstamm = RechtZuweisungFactory(SrtView(79).Item("UserBerechtigung").ToString)

        info.Zugriffsrecht.ÜberwErfassen = RechtZuweisungFactory(SrtView(81).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.ÜberwBildanzeige = RechtZuweisungFactory(SrtView(82).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.ÜberwListendruck = RechtZuweisungFactory(SrtView(83).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.ÜberwAusgabeNorm = RechtZuweisungFactory(SrtView(84).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.ÜberwReaktivieren = RechtZuweisungFactory(SrtView(85).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.ÜberwBuchen = RechtZuweisungFactory(SrtView(86).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.BelegDrucken = RechtZuweisungFactory(SrtView(87).Item("UserBerechtigung").ToString)

        info.Zugriffsrecht.VorratsüberwErfassen = RechtZuweisungFactory(SrtView(88).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.VorratsüberwBildanzeige = RechtZuweisungFactory(SrtView(89).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.VorratsüberwAbrufen = RechtZuweisungFactory(SrtView(90).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.ObjListe = RechtZuweisungFactory(SrtView(91).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.ZinsListe = RechtZuweisungFactory(SrtView(92).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.Verständigung = RechtZuweisungFactory(SrtView(93).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.Zahlschein = RechtZuweisungFactory(SrtView(94).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.BeIndexdatenliste = RechtZuweisungFactory(SrtView(95).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.BefristeteMietverträge = RechtZuweisungFactory(SrtView(96).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.Leerstehungsliste = RechtZuweisungFactory(SrtView(97).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.Kautionsliste = RechtZuweisungFactory(SrtView(98).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.EinzugBankdaten = RechtZuweisungFactory(SrtView(99).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.UnterschrListe = RechtZuweisungFactory(SrtView(100).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.Adressetiketten = RechtZuweisungFactory(SrtView(101).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.Stammblätter = RechtZuweisungFactory(SrtView(102).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.FaBestätigungen = RechtZuweisungFactory(SrtView(103).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.SubBestandnehmer = RechtZuweisungFactory(SrtView(104).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.BmdExport = RechtZuweisungFactory(SrtView(105).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.AdressenSync = RechtZuweisungFactory(SrtView(106).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.DokuVerwaltung = RechtZuweisungFactory(SrtView(108).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.TerminVerwaltung = RechtZuweisungFactory(SrtView(107).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.KomprRepairDb = RechtZuweisungFactory(SrtView(109).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.Einstellungen = RechtZuweisungFactory(SrtView(110).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.Heizkosten = RechtZuweisungFactory(SrtView(111).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.Mailversand = RechtZuweisungFactory(SrtView(112).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.Ratenzahlung = RechtZuweisungFactory(SrtView(113).Item("UserBerechtigung").ToString)
        info.Zugriffsrecht.NorvarelDiagramme = RechtZuweisungFactory(SrtView(114).Item("UserBerechtigung").ToString)

        DBCon2.schließen()
        DBCon.schließen()

        Return info
    End Function

    ''' <summary>
    ''' Maps the three stored permission texts to enum values, ignoring surrounding spaces, so " Nur
    ''' Lesen " still gives Lesezugriff.
    ''' </summary>
    Private Function RechtZuweisungFactory(ByVal zugriff As String) As hvwZwInfo.Zugriffsrechte.Berechtigung
        If Trim(zugriff) = "Vollzugriff" Then
            Return hvwZwInfo.Zugriffsrechte.Berechtigung.Vollzugriff
        ElseIf Trim(zugriff) = "Nur Lesen" Then
            Return hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff
        ElseIf Trim(zugriff) = "Kein Zugriff" Then
            Return hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff
        End If
    End Function

    ''' <summary>
    ''' Runs the repair dialog modally on the file recorded by the failed trial connection; its
    ''' Ergebnis text is "Erfolg" on success.
    ''' </summary>
    Private Sub cmdRepairDb_Click(sender As Object, e As System.EventArgs) Handles cmdRepairDb.Click
        Dim dbz As New hvwHilfsprogramme.frmDbRepariererStatus
        dbz.Init(corruptDbFile)
        dbz.ShowDialog()
        ' After any other result the text is shown to the user and the form stays locked, so the
        ' repair can be tried again.
        If Not dbz.Ergebnis.Equals("Erfolg") Then
            MsgBox(dbz.Ergebnis, MsgBoxStyle.Information, "Ergebnis der DB-Reparatur")
            dbz.Dispose()
        Else
            If dbz IsNot Nothing Then dbz.Dispose()
            Me.Activate()
            ' After a successful repair the form is unlocked and the repair button hidden again;
            ' the client is not switched until OK is pressed once more.
            corruptDbFile = ""
            DefekteDbSperre(True)
            Application.DoEvents()
        End If
    End Sub
End Class
