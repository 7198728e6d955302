' Turns the permission rows stored in the database into the access levels held in
' info.Zugriffsrecht, or sets all of those levels to no access at once. berechtigungenSetzen first
' sets the database path, then reads two lists from UserPermissions: the user's own rows and the
' default rows stored under UserNr 0. It lays the user's values over the matching default rows and
' reads the result by fixed row position. Each text value is turned into a Berechtigung by
' RechtZuweisungFactory, which is also what alterLoginSperre uses. Both public methods change the
' passed info and return it.
Imports JetOleDb
Imports hvwZwInfo.Zugriffsrechte
Imports hvwDBCon

''' <summary>
''' Holds the connections and tables as fields, so their state lasts only for one
''' berechtigungenSetzen call; each call overwrites them with fresh queries.
''' </summary>
Public Class clsPermissionFactory

    ''' <summary>
    ''' Runs both SELECT queries in berechtigungenSetzen. Its path must be set before
    ''' abfrageAusführen is called, and it is closed in the Finally block.
    ''' </summary>
    Dim UserRechteCon As New hvwDBConNET
    ''' <summary>
    ''' The user's own permission rows. They are only read as a source of values that get copied
    ''' into GridData.
    ''' </summary>
    Dim UserRechteData As DataTable

    ''' <summary>
    ''' Gets the same path and is closed together with UserRechteCon, but both queries in this class
    ''' run through UserRechteCon.
    ''' </summary>
    Dim GridCon As New hvwDBConNET
    ''' <summary>
    ''' The default permission list (UserNr 0), ordered by UserListenIndex. The user's values are
    ''' written into it in memory, and this method never writes it back to the database.
    ''' </summary>
    Dim GridData As DataTable
    ''' <summary>
    ''' A view over GridData. It is first sorted by name and group so Find works, then unsorted so
    ''' rows can be read by position.
    ''' </summary>
    Dim GridView As DataView

    ''' <summary>
    ''' Sets every right listed here to KeinZugriff without touching the database, for example to
    ''' block a login. Callers should use the returned info. Any right not listed in this method
    ''' keeps the value it already had.
    ''' </summary>
    Public Function alterLoginSperre(ByVal info As hvwZwInfo.hvwZwInfo) As hvwZwInfo.hvwZwInfo

        ' Each assignment goes through RechtZuweisungFactory with the exact "Kein Zugriff" label,
        ' so the result depends on that label matching the factory's text check.
        info.Zugriffsrecht.BenutzerStamm = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.FirmenStamm = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.MandantenStamm = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.ObjLöschen = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BeLöschen = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.HeLöschen = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.SollHabenPrüfung = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.DBReperatur = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.NormdatenträgerPrüfen = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.ObjAuslagern = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BuchungLöschen = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BnSätzePrüfen = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.ObjBankkontoBezÄndern = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.VorschrAnalysieren = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.VorschrDatPrüfen = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BnNrPrüfen = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.IBANKonverter = RechtZuweisungFactory("Kein Zugriff")

        info.Zugriffsrecht.Adressstamm = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Textestamm = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.FaStamm = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Schlüsselstamm = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Postenstamm = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Postengruppe = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BkBlockPosStamm = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.ÖNORMPosStamm = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BuTexteStamm = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Darlehenstamm = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.ObjBeiblattStamm = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.ObjHMZResStamm = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.ObjStamm = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.SachkontenStamm = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.ObjDirektbuchen = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.ObjBuJournalDruck = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.SachkontenBewegungen = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.SachkontenAuszug = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.SachkontenSaldenListe = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.UStVoranmeldung = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.UStJahreserklärung = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Monatswechsel = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Jahreswechsel = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Lohnverrechnung = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.AllgBuSchnittstelle = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BkAbr = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.ÖNORMAbr = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.HauptMietzinsRes = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BilanzSaldenListe = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BilanzGuV = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Rechnungswesen = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BeBnStamm = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BeBnDirektbuchen = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BuchungZahlscheine = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BuchungEinzüge = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BeBnJournalDruck = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BnKontobewegungen = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BnInternetExport = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BnKontoAuszüge = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.EinzügeNormdatenträger = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.GuRListe = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Mahndruck = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.IndexStamm = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Wertsicherung = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.HeKontenstamm = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.HeDirektbuchen = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.HeKontoauszug = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.HeKontobewegung = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Honorarrechnung = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.HeAbr = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.HeBeiblatt = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Kreditorenstamm = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.KredDirektbuchen = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.KredKontobewegungen = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.KredKontoauszug = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.KredSaldenlisten = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Debitorenstamm = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.DebDirektbuchen = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.DebKontobewegungen = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.DebKontoauszug = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.DebSaldenlisten = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BLZStamm = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Bankkontenstamm = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Kreditorenstamm = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.ÜberwErfassen = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.ÜberwBildanzeige = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.ÜberwListendruck = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.ÜberwAusgabeNorm = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.ÜberwReaktivieren = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.ÜberwBuchen = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BelegDrucken = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.VorratsüberwErfassen = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.VorratsüberwBildanzeige = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.VorratsüberwAbrufen = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.ObjListe = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.ZinsListe = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Verständigung = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Zahlschein = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BeIndexdatenliste = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BefristeteMietverträge = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Leerstehungsliste = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Kautionsliste = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.EinzugBankdaten = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.UnterschrListe = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Adressetiketten = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Stammblätter = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.FaBestätigungen = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.SubBestandnehmer = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BmdExport = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.AdressenSync = RechtZuweisungFactory("Kein Zugriff")

        ' These rights match the ones berechtigungenSetzen reads inside its inner Try. Clearing
        ' them here does not depend on how long the default list is.
        info.Zugriffsrecht.TerminVerwaltung = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.DokuVerwaltung = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.KomprRepairDb = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Einstellungen = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Heizkosten = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Mailversand = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Ratenzahlung = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.NorvarelDiagramme = RechtZuweisungFactory("Kein Zugriff")

        ' Returns info after all of the assignments above. The method has no failure path of its
        ' own.
        Return info

    End Function

    ''' <summary>
    ''' Builds the user's effective rights from the default list, with the user's own rows taking
    ''' priority. A right the user has no row for keeps the default value from UserNr 0. On any
    ''' error it shows a message box and still returns info, possibly only partly updated.
    ''' </summary>
    Public Function berechtigungenSetzen(ByVal userNr As Integer, ByVal info As hvwZwInfo.hvwZwInfo) As hvwZwInfo.hvwZwInfo

        Try

            ' The path must be set before the queries run, because abfrageAusführen on the
            ' connection uses it.
            GridCon.pfad = info.HvDbPfadAllg
            UserRechteCon.pfad = info.HvDbPfadAllg

            ' userNr is an Integer, so it is placed into the SQL as a number. With userNr 0 this
            ' query returns the same rows as the default query, and each value is simply copied
            ' onto itself.
            UserRechteData = UserRechteCon.abfrageAusführen("SELECT * FROM UserPermissions WHERE UserNr = " & userNr & " ORDER BY UserListenIndex")
            ' Ordering by UserListenIndex decides row positions. Every GridView(n) read below
            ' depends on the default list keeping this order and this row count.
            GridData = UserRechteCon.abfrageAusführen("SELECT * FROM UserPermissions WHERE UserNr = 0 ORDER BY UserListenIndex")

            ' Writing through the DataView changes the rows of GridData itself, so the overlay
            ' below is seen once the sort is cleared.
            GridView = New DataView(GridData)
            ' DataView.Find only searches on the Sort columns, and the key array must list values
            ' in this same order: name first, then group.
            GridView.Sort = "UserProgrammName, UserProgrammGruppe"
            ' FIND select criteria
            Dim keys(1) As Object
            ' Holds the view index returned by Find, or -1 when there is no match.
            Dim foundRows As Integer

            ' If the user has no rows, the loop does not run and every right comes from the
            ' defaults. If two user rows share a name and group, the one later in UserListenIndex
            ' order wins, because it is copied last.
            For i As Integer = 0 To (UserRechteData.Rows.Count - 1)

                ' keys(0) and keys(1) must line up with the Sort columns "UserProgrammName,
                ' UserProgrammGruppe".
                keys(0) = UserRechteData.Rows(i).Item("UserProgrammName")
                keys(1) = UserRechteData.Rows(i).Item("UserProgrammGruppe")

                ' Find returns -1 when the name/group pair is not in the default list. Such a
                ' user row matches no right and is skipped.
                foundRows = GridView.Find(keys)

                ' Find returns a position within the sorted view, so the write must happen while
                ' the sort is still in force.
                If foundRows >= 0 Then
                    ' Only UserBerechtigung is copied over. Name, group and list index stay as
                    ' they are in the default row.
                    GridView(foundRows).Item("UserBerechtigung") = UserRechteData.Rows(i).Item("UserBerechtigung")
                End If

            Next

            ' Clearing the sort puts the view back in GridData's row order, which is
            ' UserListenIndex order from the query. After this, GridView(0) is the first default
            ' row, GridView(1) the second, and so on.
            GridView.Sort = ""

            ' From here on, each right is bound to a fixed row position. Inserting or removing a
            ' default row shifts every later mapping. For example, a new row at position 5 would
            ' make SollHabenPrüfung read the value meant for HeLöschen.
            info.Zugriffsrecht.BenutzerStamm = RechtZuweisungFactory(GridView(0).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.FirmenStamm = RechtZuweisungFactory(GridView(1).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.MandantenStamm = RechtZuweisungFactory(GridView(2).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.ObjLöschen = RechtZuweisungFactory(GridView(3).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.BeLöschen = RechtZuweisungFactory(GridView(4).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.HeLöschen = RechtZuweisungFactory(GridView(5).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.SollHabenPrüfung = RechtZuweisungFactory(GridView(6).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.DBReperatur = RechtZuweisungFactory(GridView(7).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.NormdatenträgerPrüfen = RechtZuweisungFactory(GridView(8).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.ObjAuslagern = RechtZuweisungFactory(GridView(9).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.BuchungLöschen = RechtZuweisungFactory(GridView(10).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.BnSätzePrüfen = RechtZuweisungFactory(GridView(11).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.ObjBankkontoBezÄndern = RechtZuweisungFactory(GridView(12).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.VorschrAnalysieren = RechtZuweisungFactory(GridView(13).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.VorschrDatPrüfen = RechtZuweisungFactory(GridView(14).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.BnNrPrüfen = RechtZuweisungFactory(GridView(15).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.IBANKonverter = RechtZuweisungFactory(GridView(16).Item("UserBerechtigung").ToString)

            info.Zugriffsrecht.Adressstamm = RechtZuweisungFactory(GridView(17).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.Textestamm = RechtZuweisungFactory(GridView(18).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.FaStamm = RechtZuweisungFactory(GridView(19).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.Schlüsselstamm = RechtZuweisungFactory(GridView(20).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.Postenstamm = RechtZuweisungFactory(GridView(21).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.Postengruppe = RechtZuweisungFactory(GridView(22).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.BkBlockPosStamm = RechtZuweisungFactory(GridView(23).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.ÖNORMPosStamm = RechtZuweisungFactory(GridView(24).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.BuTexteStamm = RechtZuweisungFactory(GridView(25).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.Darlehenstamm = RechtZuweisungFactory(GridView(26).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.ObjBeiblattStamm = RechtZuweisungFactory(GridView(27).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.ObjHMZResStamm = RechtZuweisungFactory(GridView(28).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.ObjStamm = RechtZuweisungFactory(GridView(29).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.SachkontenStamm = RechtZuweisungFactory(GridView(30).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.ObjDirektbuchen = RechtZuweisungFactory(GridView(31).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.ObjBuJournalDruck = RechtZuweisungFactory(GridView(32).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.SachkontenBewegungen = RechtZuweisungFactory(GridView(33).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.SachkontenAuszug = RechtZuweisungFactory(GridView(34).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.SachkontenSaldenListe = RechtZuweisungFactory(GridView(35).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.UStVoranmeldung = RechtZuweisungFactory(GridView(36).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.UStJahreserklärung = RechtZuweisungFactory(GridView(37).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.Monatswechsel = RechtZuweisungFactory(GridView(38).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.Jahreswechsel = RechtZuweisungFactory(GridView(39).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.Lohnverrechnung = RechtZuweisungFactory(GridView(40).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.AllgBuSchnittstelle = RechtZuweisungFactory(GridView(41).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.BkAbr = RechtZuweisungFactory(GridView(42).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.ÖNORMAbr = RechtZuweisungFactory(GridView(43).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.HauptMietzinsRes = RechtZuweisungFactory(GridView(44).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.BilanzSaldenListe = RechtZuweisungFactory(GridView(45).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.BilanzGuV = RechtZuweisungFactory(GridView(46).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.Rechnungswesen = RechtZuweisungFactory(GridView(47).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.BeBnStamm = RechtZuweisungFactory(GridView(48).Item("UserBerechtigung").ToString)
            ' Copies the value just set for ObjDirektbuchen instead of reading its own row, so the
            ' row at position 49 is not used. This line must stay after the ObjDirektbuchen
            ' assignment, or it would copy the old value.
            info.Zugriffsrecht.BeBnDirektbuchen = info.Zugriffsrecht.ObjDirektbuchen
            info.Zugriffsrecht.BuchungZahlscheine = RechtZuweisungFactory(GridView(50).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.BuchungEinzüge = RechtZuweisungFactory(GridView(51).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.BeBnJournalDruck = RechtZuweisungFactory(GridView(52).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.BnKontobewegungen = RechtZuweisungFactory(GridView(53).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.BnInternetExport = RechtZuweisungFactory(GridView(54).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.BnKontoAuszüge = RechtZuweisungFactory(GridView(55).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.EinzügeNormdatenträger = RechtZuweisungFactory(GridView(56).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.GuRListe = RechtZuweisungFactory(GridView(57).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.Mahndruck = RechtZuweisungFactory(GridView(58).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.IndexStamm = RechtZuweisungFactory(GridView(59).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.Wertsicherung = RechtZuweisungFactory(GridView(60).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.HeKontenstamm = RechtZuweisungFactory(GridView(61).Item("UserBerechtigung").ToString)
            ' Same as above: copies ObjDirektbuchen, so row 62 is not read. The same copy happens
            ' for KredDirektbuchen (row 69) and DebDirektbuchen (row 74).
            info.Zugriffsrecht.HeDirektbuchen = info.Zugriffsrecht.ObjDirektbuchen
            info.Zugriffsrecht.HeKontoauszug = RechtZuweisungFactory(GridView(63).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.HeKontobewegung = RechtZuweisungFactory(GridView(64).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.Honorarrechnung = RechtZuweisungFactory(GridView(65).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.HeAbr = RechtZuweisungFactory(GridView(66).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.HeBeiblatt = RechtZuweisungFactory(GridView(67).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.Kreditorenstamm = RechtZuweisungFactory(GridView(68).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.KredDirektbuchen = info.Zugriffsrecht.ObjDirektbuchen
            info.Zugriffsrecht.KredKontobewegungen = RechtZuweisungFactory(GridView(70).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.KredKontoauszug = RechtZuweisungFactory(GridView(71).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.KredSaldenlisten = RechtZuweisungFactory(GridView(72).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.Debitorenstamm = RechtZuweisungFactory(GridView(73).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.DebDirektbuchen = info.Zugriffsrecht.ObjDirektbuchen
            info.Zugriffsrecht.DebKontobewegungen = RechtZuweisungFactory(GridView(75).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.DebKontoauszug = RechtZuweisungFactory(GridView(76).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.DebSaldenlisten = RechtZuweisungFactory(GridView(77).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.BLZStamm = RechtZuweisungFactory(GridView(78).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.Bankkontenstamm = RechtZuweisungFactory(GridView(79).Item("UserBerechtigung").ToString)
            ' Position 80 is not read. Bankkontenstamm uses 79 and ÜberwErfassen uses 81.
            info.Zugriffsrecht.ÜberwErfassen = RechtZuweisungFactory(GridView(81).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.ÜberwBildanzeige = RechtZuweisungFactory(GridView(82).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.ÜberwListendruck = RechtZuweisungFactory(GridView(83).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.ÜberwAusgabeNorm = RechtZuweisungFactory(GridView(84).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.ÜberwReaktivieren = RechtZuweisungFactory(GridView(85).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.ÜberwBuchen = RechtZuweisungFactory(GridView(86).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.BelegDrucken = RechtZuweisungFactory(GridView(87).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.VorratsüberwErfassen = RechtZuweisungFactory(GridView(88).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.VorratsüberwBildanzeige = RechtZuweisungFactory(GridView(89).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.VorratsüberwAbrufen = RechtZuweisungFactory(GridView(90).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.ObjListe = RechtZuweisungFactory(GridView(91).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.ZinsListe = RechtZuweisungFactory(GridView(92).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.Verständigung = RechtZuweisungFactory(GridView(93).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.Zahlschein = RechtZuweisungFactory(GridView(94).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.BeIndexdatenliste = RechtZuweisungFactory(GridView(95).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.BefristeteMietverträge = RechtZuweisungFactory(GridView(96).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.Leerstehungsliste = RechtZuweisungFactory(GridView(97).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.Kautionsliste = RechtZuweisungFactory(GridView(98).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.EinzugBankdaten = RechtZuweisungFactory(GridView(99).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.UnterschrListe = RechtZuweisungFactory(GridView(100).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.Adressetiketten = RechtZuweisungFactory(GridView(101).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.Stammblätter = RechtZuweisungFactory(GridView(102).Item("UserBerechtigung").ToString)
            info.Zugriffsrecht.FaBestätigungen = RechtZuweisungFactory(GridView(103).Item("UserBerechtigung").ToString)

            ' Reading a position past the end of the view throws. Here that is caught so a shorter
            ' default list still returns info. The rights up to the failing position are set, and
            ' all later ones keep their value from entry. For example, with 108 default rows,
            ' positions 104 to 107 are assigned, 108 throws, and DokuVerwaltung onward stay
            ' unchanged.
            Try
                info.Zugriffsrecht.SubBestandnehmer = RechtZuweisungFactory(GridView(104).Item("UserBerechtigung").ToString)
                info.Zugriffsrecht.BmdExport = RechtZuweisungFactory(GridView(105).Item("UserBerechtigung").ToString)
                info.Zugriffsrecht.AdressenSync = RechtZuweisungFactory(GridView(106).Item("UserBerechtigung").ToString)
                info.Zugriffsrecht.TerminVerwaltung = RechtZuweisungFactory(GridView(107).Item("UserBerechtigung").ToString)
                info.Zugriffsrecht.DokuVerwaltung = RechtZuweisungFactory(GridView(108).Item("UserBerechtigung").ToString)
                info.Zugriffsrecht.KomprRepairDb = RechtZuweisungFactory(GridView(109).Item("UserBerechtigung").ToString)
                info.Zugriffsrecht.Einstellungen = RechtZuweisungFactory(GridView(110).Item("UserBerechtigung").ToString)
                info.Zugriffsrecht.Heizkosten = RechtZuweisungFactory(GridView(111).Item("UserBerechtigung").ToString)
                info.Zugriffsrecht.Mailversand = RechtZuweisungFactory(GridView(112).Item("UserBerechtigung").ToString)
                info.Zugriffsrecht.Ratenzahlung = RechtZuweisungFactory(GridView(113).Item("UserBerechtigung").ToString)
                ' Position 114 is the last one read, so a default list needs at least 115 rows for
                ' every right to come from the database.
                info.Zugriffsrecht.NorvarelDiagramme = RechtZuweisungFactory(GridView(114).Item("UserBerechtigung").ToString)
            Catch ex As Exception
                ' mach nix ...
            End Try
            ' The Finally block still runs after this Return, so both connections are closed on
            ' the success path as well.
            Return info

        Catch ex As Exception

            ' Covers database errors, a missing column and a default list shorter than 104
            ' rows. info comes back with only the assignments that finished
            ' before the failure. Every right after that point keeps the value it had on entry.
            MsgBox("Fehler beim Setzen der Benutzerrechte: " & vbNewLine & ex.Message, MsgBoxStyle.Critical, "Fehler")
            Return info

        Finally
            ' Runs on success, on failure and after either Return, so no connection stays open
            ' after the method ends.
            UserRechteCon.schließen()
            GridCon.schließen()
        End Try

    End Function

    ''' <summary>
    ''' Maps a stored text label to a Berechtigung. Surrounding spaces are removed first, so " Nur
    ''' Lesen " gives Lesezugriff.
    ''' </summary>
    Private Function RechtZuweisungFactory(ByVal zugriff As String) As hvwZwInfo.Zugriffsrechte.Berechtigung

        ' Trim is called again in each branch, so the trimmed value is compared to each of the
        ' three labels in turn.
        If Trim(zugriff) = "Vollzugriff" Then
            Return Berechtigung.Vollzugriff
        ElseIf Trim(zugriff) = "Nur Lesen" Then
            Return Berechtigung.Lesezugriff
        ElseIf Trim(zugriff) = "Kein Zugriff" Then
            Return Berechtigung.KeinZugriff
        End If

        ' Any text that matches none of the three labels gives KeinZugriff, including a blank
        ' value, so an unknown or mistyped entry never grants access. The explicit "Kein Zugriff"
        ' branch above returns the same result as this fallback.
        Return Berechtigung.KeinZugriff

    End Function

End Class
