' Turns the permission rows stored for a user into access-right enum values on an hvwZwInfo, or
' sets every listed right to no access. berechtigungenSetzen reads the UserNr 0 rows as a complete
' template and overlays the current user's own rows on it, matched by program name and group. It
' then assigns each right from a fixed row position, so the template's UserListenIndex order is
' what ties the database rows to the fields. Both functions turn the permission texts into enum
' values through RechtZuweisungFactory. A template of exactly 104 rows triggers Update67 and a
' recursive reread before the trailing rights are read.
#Region "Imports"
Imports hvwZwInfo
Imports hvwDBCon
Imports quariRa
Imports lanvoVan
#End Region

''' <summary>
''' Keeps its connections and tables in fields, so berechtigungenSetzen and its recursive call share
''' one GridView; the later steps of the outer call read whatever view the inner call left behind.
''' </summary>
Public Class clsPermissionFactory
#Region "Variablen"
    ''' <summary>
    ''' Runs both SELECTs in berechtigungenSetzen and is closed at its end; its pfad must be set
    ''' before abfrageAusführen is called.
    ''' </summary>
    Private UserRechteCon As New hvwDBConNET
    ''' <summary>
    ''' Rows of UserPermissions for the current user only, read in UserListenIndex order; they
    ''' supply the overriding UserBerechtigung values.
    ''' </summary>
    Private UserRechteData As DataTable
    ''' <summary>
    ''' Gets the same pfad as UserRechteCon and is closed alongside it in berechtigungenSetzen.
    ''' </summary>
    Private GridCon As New hvwDBConNET
    ''' <summary>
    ''' Template rows stored under UserNr 0; after the merge their UserBerechtigung column holds the
    ''' effective rights of the current user.
    ''' </summary>
    Private GridData As DataTable
    ''' <summary>
    ''' View over GridData, first sorted by name and group for Find, then unsorted so rows can be
    ''' read by position in UserListenIndex order.
    ''' </summary>
    Private GridView As DataView
#End Region

#Region "Benutzt bei Login"
    ''' <summary>
    ''' Hilfsfunktion, um alle Rechte auf 'Kein Zugriff' bei fehlgeschlagenem Login
    ''' zu setzen, um Zugriff zu verhindern
    ''' </summary>
    ''' <param name="info">hvwZwInfo mit den Zugriffsrechten</param>
    ''' <returns>geaendertes hvwZwInfo</returns>
    Function alterLoginSperre(ByVal info As hvwZwInfo.hvwZwInfo) As hvwZwInfo.hvwZwInfo
        ' Each call passes the literal "Kein Zugriff", which RechtZuweisungFactory maps to
        ' Berechtigung.KeinZugriff. The list mirrors the fields assigned in berechtigungenSetzen.
        ' A right added there needs a line here as well, or after a failed login it keeps whatever
        ' value info already carried.
        info.Zugriffsrecht.BenutzerStamm = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.FirmenStamm = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.MandantenStamm = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.ObjLöschen = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BeLöschen = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.HeLöschen = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.SollHabenPrüfung = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.DBReperatur = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.NormdatenträgerPrüfen = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.ObjAuslagern = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BuchungLöschen = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BnSätzePrüfen = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.ObjBankkontoBezÄndern = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.VorschrAnalysieren = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.VorschrDatPrüfen = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BnNrPrüfen = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.IBANKonverter = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Adressstamm = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Textestamm = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.FaStamm = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Schlüsselstamm = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Postenstamm = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Postengruppe = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BkBlockPosStamm = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.ÖNORMPosStamm = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BuTexteStamm = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Darlehenstamm = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.ObjBeiblattStamm = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.ObjHMZResStamm = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.ObjStamm = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.SachkontenStamm = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.ObjDirektbuchen = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.ObjBuJournalDruck = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.SachkontenBewegungen = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.SachkontenAuszug = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.SachkontenSaldenListe = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.UStVoranmeldung = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.UStJahreserklärung = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Monatswechsel = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Jahreswechsel = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Lohnverrechnung = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.AllgBuSchnittstelle = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BkAbr = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.ÖNORMAbr = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.HauptMietzinsRes = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BilanzSaldenListe = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BilanzGuV = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Rechnungswesen = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BeBnStamm = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BeBnDirektbuchen = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BuchungZahlscheine = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BuchungEinzüge = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BeBnJournalDruck = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BnKontobewegungen = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BnInternetExport = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BnKontoAuszüge = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.EinzügeNormdatenträger = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.GuRListe = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Mahndruck = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.IndexStamm = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Wertsicherung = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.HeKontenstamm = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.HeDirektbuchen = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.HeKontoauszug = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.HeKontobewegung = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Honorarrechnung = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.HeAbr = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.HeBeiblatt = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Kreditorenstamm = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.KredDirektbuchen = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.KredKontobewegungen = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.KredKontoauszug = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.KredSaldenlisten = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Debitorenstamm = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.DebDirektbuchen = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.DebKontobewegungen = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.DebKontoauszug = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.DebSaldenlisten = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BLZStamm = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Bankkontenstamm = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Kreditorenstamm = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.ÜberwErfassen = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.ÜberwBildanzeige = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.ÜberwListendruck = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.ÜberwAusgabeNorm = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.ÜberwReaktivieren = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.ÜberwBuchen = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BelegDrucken = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.VorratsüberwErfassen = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.VorratsüberwBildanzeige = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.VorratsüberwAbrufen = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.ObjListe = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.ZinsListe = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Verständigung = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Zahlschein = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BeIndexdatenliste = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BefristeteMietverträge = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Leerstehungsliste = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Kautionsliste = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.EinzugBankdaten = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.UnterschrListe = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Adressetiketten = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Stammblätter = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.FaBestätigungen = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.SubBestandnehmer = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.BmdExport = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.AdressenSync = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.DokuVerwaltung = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.TerminVerwaltung = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.KomprRepairDb = Me.RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Einstellungen = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Heizkosten = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Mailversand = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.Ratenzahlung = RechtZuweisungFactory("Kein Zugriff")
        info.Zugriffsrecht.NorvarelDiagramme = RechtZuweisungFactory("Kein Zugriff")
        ' Returns the same info that was passed in, after its Zugriffsrecht fields have been set.
        Return info
    End Function
#End Region

#Region "Benutzt reguläre Funktionen"
    ''' <summary>
    ''' Funktion, die die einzelnen Rechte aus der UserRechtedatenbank herausfiltert
    '''  und auf info setzt
    ''' </summary>
    ''' <param name="userNr">Nummer des momentanen Users</param>
    ''' <param name="info">hvwZwInfo mit den relevanten Datenbankpfaden</param>
    ''' <returns>hvwZwInfo geändert mit entsprechenden Rechten</returns>
    Function berechtigungenSetzen(ByVal userNr As Integer _
    , ByVal info As hvwZwInfo.hvwZwInfo) As hvwZwInfo.hvwZwInfo
        ' Both connections need the shared database path from info before any query runs. The
        ' recursive call below sets it again at its own start.
        GridCon.pfad = info.HvDbPfadAllg
        UserRechteCon.pfad = info.HvDbPfadAllg
        ' Loads only the current user's rows. userNr is an Integer, so the concatenated text is a
        ' plain number, e.g. "WHERE UserNr = 7".
        UserRechteData = UserRechteCon.abfrageAusführen("SELECT * FROM UserPermissions " & _
            "WHERE UserNr = " & userNr & " ORDER BY UserListenIndex")
        ' The UserNr 0 rows form the full template; every right has a row here even when the user
        ' has none of their own. ORDER BY UserListenIndex fixes the row order that the positional
        ' reads below depend on.
        GridData = UserRechteCon.abfrageAusführen("SELECT * FROM UserPermissions " & _
            "WHERE UserNr = 0 ORDER BY UserListenIndex")
        ' A DataView is needed because DataTable has no Find by several sort columns; edits made
        ' through the view land in the rows of GridData.
        GridView = New DataView(GridData)
        ' Find matches its key array against the sort columns in this order, so keyArr(0) must be
        ' the program name and keyArr(1) the group.
        GridView.Sort = "UserProgrammName, UserProgrammGruppe"
        Dim keyIndex As Integer
        Dim i As Integer
        ' Two slots, one for each sort column; the array is reused for every user row.
        Dim keyArr(1) As Object
        ' Overlay step: each row of the user overwrites the UserBerechtigung of the template row
        ' with the same name and group. Template rows the user has no row for keep the UserNr 0
        ' value. With zero user rows the loop does nothing and the template applies unchanged.
        For i = 0 To UserRechteData.Rows.Count - 1
            keyArr(0) = UserRechteData.Rows(i)("UserProgrammName")
            keyArr(1) = UserRechteData.Rows(i)("UserProgrammGruppe")
            ' Find returns -1 when no template row has this name and group, and indexing the view
            ' with -1 then throws. Every user row therefore needs a matching UserNr 0 row. Where
            ' two template rows share a key, Find returns one of them and only that row receives
            ' the value.
            keyIndex = GridView.Find(keyArr)
            ' Copies the user's text into the template row as it stands; it is only interpreted
            ' later by RechtZuweisungFactory.
            GridView(keyIndex)("UserBerechtigung") = UserRechteData.Rows(i)("UserBerechtigung")
        Next
        ' Clearing the sort puts the view back into GridData's order, which is UserListenIndex
        ' order from the query. From here on, GridView(n) is the template row at position n;
        ' without this line the positions would follow the name sort instead. The code then reads
        ' positions 0 to 103 one field at a time. It skips position 80, and it fills the BeBn, He,
        ' Kred and Deb Direktbuchen rights by copying ObjDirektbuchen rather than reading
        ' positions 49, 62, 69 and 74. ObjDirektbuchen must therefore be assigned before those
        ' four copies.
        GridView.Sort = ""
        'Benutzerstamm
        info.Zugriffsrecht.BenutzerStamm = RechtZuweisungFactory(GridView(0)("UserBerechtigung"))
        'Firmenstamm
        info.Zugriffsrecht.FirmenStamm = RechtZuweisungFactory(GridView(1)("UserBerechtigung"))
        'Mandantenstamm
        info.Zugriffsrecht.MandantenStamm = RechtZuweisungFactory(GridView(2)("UserBerechtigung"))
        'ObjLöschen
        info.Zugriffsrecht.ObjLöschen = RechtZuweisungFactory(GridView(3)("UserBerechtigung"))
        'BeLöschen
        info.Zugriffsrecht.BeLöschen = RechtZuweisungFactory(GridView(4)("UserBerechtigung"))
        'HeLöschen
        info.Zugriffsrecht.HeLöschen = RechtZuweisungFactory(GridView(5)("UserBerechtigung"))
        'SollHabenPrüfung
        info.Zugriffsrecht.SollHabenPrüfung = RechtZuweisungFactory(GridView(6)("UserBerechtigung"))
        'DBReperatur
        info.Zugriffsrecht.DBReperatur = RechtZuweisungFactory(GridView(7)("UserBerechtigung"))
        'Normdatenträger prüfen
        info.Zugriffsrecht.NormdatenträgerPrüfen = RechtZuweisungFactory(GridView(8)("UserBerechtigung"))
        'Objekt auslagern
        info.Zugriffsrecht.ObjAuslagern = RechtZuweisungFactory(GridView(9)("UserBerechtigung"))
        'BuchungLöschen
        info.Zugriffsrecht.BuchungLöschen = RechtZuweisungFactory(GridView(10)("UserBerechtigung"))
        'BnSätzePrüfen
        info.Zugriffsrecht.BnSätzePrüfen = RechtZuweisungFactory(GridView(11)("UserBerechtigung"))
        'ObjBankkontoBezÄndern
        info.Zugriffsrecht.ObjBankkontoBezÄndern = RechtZuweisungFactory(GridView(12)("UserBerechtigung"))
        'VorschrAnalysieren
        info.Zugriffsrecht.VorschrAnalysieren = RechtZuweisungFactory(GridView(13)("UserBerechtigung"))
        'VorschrDatPrüfen
        info.Zugriffsrecht.VorschrDatPrüfen = RechtZuweisungFactory(GridView(14)("UserBerechtigung"))
        'BnNrPrüfen
        info.Zugriffsrecht.BnNrPrüfen = RechtZuweisungFactory(GridView(15)("UserBerechtigung"))
        'IBAN - Konverter
        info.Zugriffsrecht.IBANKonverter = RechtZuweisungFactory(GridView(16)("UserBerechtigung"))
        'Adressstamm
        info.Zugriffsrecht.Adressstamm = RechtZuweisungFactory(GridView(17)("UserBerechtigung"))
        'Textestamm
        info.Zugriffsrecht.Textestamm = RechtZuweisungFactory(GridView(18)("UserBerechtigung"))
        'FaStamm
        info.Zugriffsrecht.FaStamm = RechtZuweisungFactory(GridView(19)("UserBerechtigung"))
        'Schlüsselstamm
        info.Zugriffsrecht.Schlüsselstamm = RechtZuweisungFactory(GridView(20)("UserBerechtigung"))
        'Postenstamm
        info.Zugriffsrecht.Postenstamm = RechtZuweisungFactory(GridView(21)("UserBerechtigung"))
        'Postengruppe
        info.Zugriffsrecht.Postengruppe = RechtZuweisungFactory(GridView(22)("UserBerechtigung"))
        'Bk-BlockPosStamm
        info.Zugriffsrecht.BkBlockPosStamm = RechtZuweisungFactory(GridView(23)("UserBerechtigung"))
        'ÖNORMPosStamm
        info.Zugriffsrecht.ÖNORMPosStamm = RechtZuweisungFactory(GridView(24)("UserBerechtigung"))
        'BuTexteStamm
        info.Zugriffsrecht.BuTexteStamm = RechtZuweisungFactory(GridView(25)("UserBerechtigung"))
        'Darlehenstamm
        info.Zugriffsrecht.Darlehenstamm = RechtZuweisungFactory(GridView(26)("UserBerechtigung"))
        'ObjBeiblattStamm
        info.Zugriffsrecht.ObjBeiblattStamm = RechtZuweisungFactory(GridView(27)("UserBerechtigung"))
        'ObjHMZResStamm
        info.Zugriffsrecht.ObjHMZResStamm = RechtZuweisungFactory(GridView(28)("UserBerechtigung"))
        'ObjStamm
        info.Zugriffsrecht.ObjStamm = RechtZuweisungFactory(GridView(29)("UserBerechtigung"))
        'SachkontenStamm
        info.Zugriffsrecht.SachkontenStamm = RechtZuweisungFactory(GridView(30)("UserBerechtigung"))
        'ObjDirektbuchen
        info.Zugriffsrecht.ObjDirektbuchen = RechtZuweisungFactory(GridView(31)("UserBerechtigung"))
        'ObjBuJournalDruck
        info.Zugriffsrecht.ObjBuJournalDruck = RechtZuweisungFactory(GridView(32)("UserBerechtigung"))
        'SachkontenBewegungen
        info.Zugriffsrecht.SachkontenBewegungen = RechtZuweisungFactory(GridView(33)("UserBerechtigung"))
        'SachkontenAuszug
        info.Zugriffsrecht.SachkontenAuszug = RechtZuweisungFactory(GridView(34)("UserBerechtigung"))
        'SachkontenSaldenListe
        info.Zugriffsrecht.SachkontenSaldenListe = RechtZuweisungFactory(GridView(35)("UserBerechtigung"))
        'UStVoranmeldung
        info.Zugriffsrecht.UStVoranmeldung = RechtZuweisungFactory(GridView(36)("UserBerechtigung"))
        'UStjahreserklärung
        info.Zugriffsrecht.UStJahreserklärung = RechtZuweisungFactory(GridView(37)("UserBerechtigung"))
        'Monatswechsel
        info.Zugriffsrecht.Monatswechsel = RechtZuweisungFactory(GridView(38)("UserBerechtigung"))
        'Jahreswechsel
        info.Zugriffsrecht.Jahreswechsel = RechtZuweisungFactory(GridView(39)("UserBerechtigung"))
        'Lohnverrechnung
        info.Zugriffsrecht.Lohnverrechnung = RechtZuweisungFactory(GridView(40)("UserBerechtigung"))
        'AllgBuSchnittstelle
        info.Zugriffsrecht.AllgBuSchnittstelle = RechtZuweisungFactory(GridView(41)("UserBerechtigung"))
        'Bk-Abrechnung
        info.Zugriffsrecht.BkAbr = RechtZuweisungFactory(GridView(42)("UserBerechtigung"))
        'ÖNORM-Abrechnung
        info.Zugriffsrecht.ÖNORMAbr = RechtZuweisungFactory(GridView(43)("UserBerechtigung"))
        'HauptMietzinsRes
        info.Zugriffsrecht.HauptMietzinsRes = RechtZuweisungFactory(GridView(44)("UserBerechtigung"))
        'BilanzSaldenListe
        info.Zugriffsrecht.BilanzSaldenListe = RechtZuweisungFactory(GridView(45)("UserBerechtigung"))
        'BilanzGuV
        info.Zugriffsrecht.BilanzGuV = RechtZuweisungFactory(GridView(46)("UserBerechtigung"))
        'Rechnungswesen
        info.Zugriffsrecht.Rechnungswesen = RechtZuweisungFactory(GridView(47)("UserBerechtigung"))
        'BeBnStamm
        info.Zugriffsrecht.BeBnStamm = RechtZuweisungFactory(GridView(48)("UserBerechtigung"))
        'BeBnDirektbuchen
        info.Zugriffsrecht.BeBnDirektbuchen = info.Zugriffsrecht.ObjDirektbuchen
        'BuchungZahlscheine
        info.Zugriffsrecht.BuchungZahlscheine = RechtZuweisungFactory(GridView(50)("UserBerechtigung"))
        'BuchungEinzüge
        info.Zugriffsrecht.BuchungEinzüge = RechtZuweisungFactory(GridView(51)("UserBerechtigung"))
        'BeBnJournalDruck
        info.Zugriffsrecht.BeBnJournalDruck = RechtZuweisungFactory(GridView(52)("UserBerechtigung"))
        'BnKontobewegungen
        info.Zugriffsrecht.BnKontobewegungen = RechtZuweisungFactory(GridView(53)("UserBerechtigung"))
        'BnInternetExport
        info.Zugriffsrecht.BnInternetExport = RechtZuweisungFactory(GridView(54)("UserBerechtigung"))
        'BnKontoAuszüge
        info.Zugriffsrecht.BnKontoAuszüge = RechtZuweisungFactory(GridView(55)("UserBerechtigung"))
        'EinzügeNormdatenträger
        info.Zugriffsrecht.EinzügeNormdatenträger = RechtZuweisungFactory(GridView(56)("UserBerechtigung"))
        'GuRListe
        info.Zugriffsrecht.GuRListe = RechtZuweisungFactory(GridView(57)("UserBerechtigung"))
        'Mahndruck
        info.Zugriffsrecht.Mahndruck = RechtZuweisungFactory(GridView(58)("UserBerechtigung"))
        'Indexstamm
        info.Zugriffsrecht.IndexStamm = RechtZuweisungFactory(GridView(59)("UserBerechtigung"))
        'Wertsicherung
        info.Zugriffsrecht.Wertsicherung = RechtZuweisungFactory(GridView(60)("UserBerechtigung"))
        'HeKontenstamm
        info.Zugriffsrecht.HeKontenstamm = RechtZuweisungFactory(GridView(61)("UserBerechtigung"))
        'HeDirektbuchen
        info.Zugriffsrecht.HeDirektbuchen = info.Zugriffsrecht.ObjDirektbuchen
        'HeKontoauszug
        info.Zugriffsrecht.HeKontoauszug = RechtZuweisungFactory(GridView(63)("UserBerechtigung"))
        'HeKontobewegung
        info.Zugriffsrecht.HeKontobewegung = RechtZuweisungFactory(GridView(64)("UserBerechtigung"))
        'Honorarrechnung
        info.Zugriffsrecht.Honorarrechnung = RechtZuweisungFactory(GridView(65)("UserBerechtigung"))
        'HeAbr
        info.Zugriffsrecht.HeAbr = RechtZuweisungFactory(GridView(66)("UserBerechtigung"))
        'HeBeiblatt
        info.Zugriffsrecht.HeBeiblatt = RechtZuweisungFactory(GridView(67)("UserBerechtigung"))
        'Kreditorenstamm
        info.Zugriffsrecht.Kreditorenstamm = RechtZuweisungFactory(GridView(68)("UserBerechtigung"))
        'KredDirektbuchen
        info.Zugriffsrecht.KredDirektbuchen = info.Zugriffsrecht.ObjDirektbuchen
        'KredKontobewegungen
        info.Zugriffsrecht.KredKontobewegungen = RechtZuweisungFactory(GridView(70)("UserBerechtigung"))
        'KredKontoauszug
        info.Zugriffsrecht.KredKontoauszug = RechtZuweisungFactory(GridView(71)("UserBerechtigung"))
        'KredSaldenlisten
        info.Zugriffsrecht.KredSaldenlisten = RechtZuweisungFactory(GridView(72)("UserBerechtigung"))
        'Debitorenstamm
        info.Zugriffsrecht.Debitorenstamm = RechtZuweisungFactory(GridView(73)("UserBerechtigung"))
        'DebDirektbuchen
        info.Zugriffsrecht.DebDirektbuchen = info.Zugriffsrecht.ObjDirektbuchen
        'DebKontobewegungen
        info.Zugriffsrecht.DebKontobewegungen = RechtZuweisungFactory(GridView(75)("UserBerechtigung"))
        'DebKontoauszug
        info.Zugriffsrecht.DebKontoauszug = RechtZuweisungFactory(GridView(76)("UserBerechtigung"))
        'DebSaldenlisten
        info.Zugriffsrecht.DebSaldenlisten = RechtZuweisungFactory(GridView(77)("UserBerechtigung"))
        'BLZStamm
        info.Zugriffsrecht.BLZStamm = RechtZuweisungFactory(GridView(78)("UserBerechtigung"))
        'Bankkontenstamm
        info.Zugriffsrecht.Bankkontenstamm = RechtZuweisungFactory(GridView(79)("UserBerechtigung"))
        'Überweisung erfassen
        info.Zugriffsrecht.ÜberwErfassen = RechtZuweisungFactory(GridView(81)("UserBerechtigung"))
        'Überweisung Bildanzeige
        info.Zugriffsrecht.ÜberwBildanzeige = RechtZuweisungFactory(GridView(82)("UserBerechtigung"))
        'Überweisung Listendruck
        info.Zugriffsrecht.ÜberwListendruck = RechtZuweisungFactory(GridView(83)("UserBerechtigung"))
        'Überweisung Ausgabe Normdatenträger
        info.Zugriffsrecht.ÜberwAusgabeNorm = RechtZuweisungFactory(GridView(84)("UserBerechtigung"))
        'Überweisung Reaktivieren
        info.Zugriffsrecht.ÜberwReaktivieren = RechtZuweisungFactory(GridView(85)("UserBerechtigung"))
        'Überweisung Buchen
        info.Zugriffsrecht.ÜberwBuchen = RechtZuweisungFactory(GridView(86)("UserBerechtigung"))
        'BelegDrucken
        info.Zugriffsrecht.BelegDrucken = RechtZuweisungFactory(GridView(87)("UserBerechtigung"))
        'Vorratsüberweisung erfassen
        info.Zugriffsrecht.VorratsüberwErfassen = RechtZuweisungFactory(GridView(88)("UserBerechtigung"))
        'Vorratsüberweisung Bildanzeige
        info.Zugriffsrecht.VorratsüberwBildanzeige = RechtZuweisungFactory(GridView(89)("UserBerechtigung"))
        'Vorratsüberweisung Abrufen
        info.Zugriffsrecht.VorratsüberwAbrufen = RechtZuweisungFactory(GridView(90)("UserBerechtigung"))
        'ObjListe
        info.Zugriffsrecht.ObjListe = RechtZuweisungFactory(GridView(91)("UserBerechtigung"))
        'ZinsListe
        info.Zugriffsrecht.ZinsListe = RechtZuweisungFactory(GridView(92)("UserBerechtigung"))
        'Verständigung
        info.Zugriffsrecht.Verständigung = RechtZuweisungFactory(GridView(93)("UserBerechtigung"))
        'Zahlscheindruck
        info.Zugriffsrecht.Zahlschein = RechtZuweisungFactory(GridView(94)("UserBerechtigung"))
        'BeIndexdatenliste
        info.Zugriffsrecht.BeIndexdatenliste = RechtZuweisungFactory(GridView(95)("UserBerechtigung"))
        'BefristeteMietverträge
        info.Zugriffsrecht.BefristeteMietverträge = RechtZuweisungFactory(GridView(96)("UserBerechtigung"))
        'Leerstehungsliste
        info.Zugriffsrecht.Leerstehungsliste = RechtZuweisungFactory(GridView(97)("UserBerechtigung"))
        'Kautionsliste
        info.Zugriffsrecht.Kautionsliste = RechtZuweisungFactory(GridView(98)("UserBerechtigung"))
        'EinzugBankdaten
        info.Zugriffsrecht.EinzugBankdaten = RechtZuweisungFactory(GridView(99)("UserBerechtigung"))
        'UnterschrListe
        info.Zugriffsrecht.UnterschrListe = RechtZuweisungFactory(GridView(100)("UserBerechtigung"))
        'Adressetiketten
        info.Zugriffsrecht.Adressetiketten = RechtZuweisungFactory(GridView(101)("UserBerechtigung"))
        'Stammblätter
        info.Zugriffsrecht.Stammblätter = RechtZuweisungFactory(GridView(102)("UserBerechtigung"))
        'FaBestätigungen
        info.Zugriffsrecht.FaBestätigungen = RechtZuweisungFactory(GridView(103)("UserBerechtigung"))
        ' A view of exactly 104 rows holds positions 0 to 103, which are just the ones read above,
        ' so positions 104 to 114 in the Try block would not exist. In that case Update67 runs
        ' first and the rights are read again.
        If GridView.Count = 104 Then
            ' Update67 receives the same info that carries the database paths; what it changes is
            ' decided inside that class.
            Dim Update67 As New Update67
            Update67.init(info)
            Update67.update()
            ' The fresh tables and the closed connections leave nothing from this pass in the
            ' shared fields before the inner call queries again.
            Me.UserRechteData = New DataTable
            Me.GridData = New DataTable
            Me.UserRechteCon.schließen()
            Me.GridCon.schließen()
            ' The paths are assigned again after schließen, so the connections have a path when
            ' the inner call reaches its queries.
            Me.UserRechteCon.pfad = info.HvDbPfadAllg
            Me.GridCon.pfad = info.HvDbPfadAllg
            ' The return value is discarded. The inner call writes its results into the same
            ' info.Zugriffsrecht and replaces the GridView field, so the Try block below reads the
            ' view built by the inner call. The inner call also closes both connections itself
            ' before control comes back here.
            Me.berechtigungenSetzen(userNr, info)
        End If
        ' Positions 104 to 114 are read only if the view is long enough. A missing position
        ' throws, and the empty Catch swallows it. The rights assigned before the failing index
        ' keep their new values, and the rest keep what info already held. For example, with 108
        ' rows, positions 104 to 107 are set, reading 108 throws, and TerminVerwaltung through
        ' NorvarelDiagramme stay unchanged.
        Try
            'Bestandnehmer
            info.Zugriffsrecht.SubBestandnehmer = RechtZuweisungFactory(GridView(104)("UserBerechtigung"))
            ' Position 105, the next template row in UserListenIndex order after the Bestandnehmer
            ' row.
            info.Zugriffsrecht.BmdExport = RechtZuweisungFactory(GridView(105)("UserBerechtigung"))
            info.Zugriffsrecht.AdressenSync = RechtZuweisungFactory(GridView(106)("UserBerechtigung"))
            info.Zugriffsrecht.DokuVerwaltung = RechtZuweisungFactory(GridView(107)("UserBerechtigung"))
            info.Zugriffsrecht.TerminVerwaltung = RechtZuweisungFactory(GridView(108)("UserBerechtigung"))
            info.Zugriffsrecht.KomprRepairDb = RechtZuweisungFactory(GridView(109)("UserBerechtigung"))
            ' From here the calls omit Me., which makes no difference; it is the same private
            ' helper.
            info.Zugriffsrecht.Einstellungen = RechtZuweisungFactory(GridView(110)("UserBerechtigung"))
            info.Zugriffsrecht.Heizkosten = RechtZuweisungFactory(GridView(111)("UserBerechtigung"))
            info.Zugriffsrecht.Mailversand = RechtZuweisungFactory(GridView(112)("UserBerechtigung"))
            info.Zugriffsrecht.Ratenzahlung = RechtZuweisungFactory(GridView(113)("UserBerechtigung"))
            ' Position 114 is the last one read. A template with more rows than this leaves the
            ' extra rows unused.
            info.Zugriffsrecht.NorvarelDiagramme = RechtZuweisungFactory(GridView(114)("UserBerechtigung"))
        Catch ex As Exception

        End Try
        ' Closes both connections after every path, including one that has already been through
        ' the recursive call.
        UserRechteCon.schließen()
        GridCon.schließen()
        ' Returns the same info passed in, now holding the merged rights.
        Return info
    End Function

    ''' <summary>
    ''' Hilfsfunktion, die den String des Zugriffsrechts umwandelt in eine
    ''' Numerische Zuweisung
    ''' </summary>
    ''' <param name="zugriff">String des Berechtigungsrechts (Vollzugriff,
    ''' Nur Lesen, Kein Zugriff)</param>
    ''' <returns>hvwZwInfo.Berechtigung</returns>
    Private Function RechtZuweisungFactory(ByVal zugriff As String) As hvwZwInfo.Zugriffsrechte.Berechtigung
        ' Trim removes leading and trailing spaces first, so " Nur Lesen " still maps to
        ' Lesezugriff. The text itself has to match exactly one of the three literals.
        If Trim(zugriff) = "Vollzugriff" Then
            ' The text "Vollzugriff" maps to the enum member of the same name.
            Return hvwZwInfo.Zugriffsrechte.Berechtigung.Vollzugriff
        ElseIf Trim(zugriff) = "Nur Lesen" Then
            ' The text "Nur Lesen" is stored as Lesezugriff, so the database wording and the enum
            ' name differ.
            Return hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff
        ElseIf Trim(zugriff) = "Kein Zugriff" Then
            ' Both the login lockout and template rows that say "Kein Zugriff" end here. A text
            ' that matches none of the three branches falls through without a Return, and the
            ' function then yields the enum's default value, zero.
            Return hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff
        End If
    End Function
#End Region

End Class
