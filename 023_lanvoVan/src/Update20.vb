' Raises two databases to schema level 20. In the database at HvDbPfadMand it adds and fills two
' Currency columns in AllgMWSTDaten and adds two six-character text columns to AllgPostenDaten. In
' the one at HvDbPfadAllg it adds twenty groups of four columns to Uebersetzungstabelle and then
' fills most of them for one form and language. init hands over the info object, the constructor
' and update set version, and update opens both connections from that object's paths, runs every
' statement in order and closes them. Two error numbers skip only the failing statement; any other
' error is reported and stops the run.
Imports hvwAllgError.ErrorHandler
Imports hvwDBCon
Imports GlobaleProperties.Konstanten
Imports InputFeld.Klassen

Public Class Update20 : Inherits Update

    ''' <summary>
    ''' Stores the info object whose two path properties update reads, so init has to run before
    ''' update or the path lookups fail.
    ''' </summary>
    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    ''' <summary>
    ''' Sets the version this step stands for; update assigns the same value again.
    ''' </summary>
    Sub New()
        version = 20
    End Sub

    Overrides Sub update()
        version = 20
        ' From here every runtime error jumps to L0, where Resume Next continues with the
        ' statement after the one that failed. For the two tolerated numbers, each ALTER or UPDATE
        ' therefore stands alone and one failing does not block the rest.
        On Error GoTo L0

        ' Both paths are assigned before either connection is opened. Each statement below goes to
        ' the connection it names: AllgMWSTDaten and AllgPostenDaten to the one built from
        ' HvDbPfadMand, Uebersetzungstabelle to the one from HvDbPfadAllg.
        DBAllg.pfad = Info.HvDbPfadAllg
        DBMand.pfad = Info.HvDbPfadMand
        DBAllg.verbinden
        DBMand.verbinden

		' MwstSatz3 and MwstSatz4 must exist before the UPDATE two lines down assigns them. If an
		' ALTER fails with a tolerated number, the UPDATE still runs against whatever columns are
		' there.
		DBMand.abfrageAusführen("alter table AllgMWSTDaten add column MwstSatz3 Currency")
		DBMand.abfrageAusführen("alter table AllgMWSTDaten add column MwstSatz4 Currency")
		' With no WHERE clause this sets MwstSatz3 to 15 and MwstSatz4 to 5 on every row of
		' AllgMWSTDaten, overwriting any earlier values in those two columns.
		DBMand.abfrageAusführen("UPDATE AllgMWSTDaten SET MwstSatz3=15, MwstSatz4=5")

		' Each new column holds at most six characters, and nothing in this step writes to either
		' of them.
		DBMand.abfrageAusführen("alter table AllgPostenDaten add column PoÜbEmpfKonto15 Text(6)")
		DBMand.abfrageAusführen("alter Table AllgPostenDaten add column PoÜbLeerstKonto15 Text(6)")


		' Slots 28 to 47 each get the same four columns, Nummer and SubNr as Long and Bezeichnung
		' and Text as Text(50). That makes twenty slots and eighty ALTER statements, run one at a
		' time in ascending slot order.
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld28Nummer Long")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld28SubNr Long")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld28Bezeichnung Text(50)")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld28Text Text(50)")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld29Nummer Long")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld29SubNr Long")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld29Bezeichnung Text(50)")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld29Text Text(50)")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld30Nummer Long")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld30SubNr Long")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld30Bezeichnung Text(50)")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld30Text Text(50)")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld31Nummer Long")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld31SubNr Long")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld31Bezeichnung Text(50)")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld31Text Text(50)")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld32Nummer Long")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld32SubNr Long")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld32Bezeichnung Text(50)")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld32Text Text(50)")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld33Nummer Long")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld33SubNr Long")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld33Bezeichnung Text(50)")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld33Text Text(50)")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld34Nummer Long")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld34SubNr Long")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld34Bezeichnung Text(50)")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld34Text Text(50)")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld35Nummer Long")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld35SubNr Long")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld35Bezeichnung Text(50)")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld35Text Text(50)")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld36Nummer Long")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld36SubNr Long")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld36Bezeichnung Text(50)")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld36Text Text(50)")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld37Nummer Long")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld37SubNr Long")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld37Bezeichnung Text(50)")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld37Text Text(50)")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld38Nummer Long")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld38SubNr Long")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld38Bezeichnung Text(50)")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld38Text Text(50)")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld39Nummer Long")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld39SubNr Long")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld39Bezeichnung Text(50)")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld39Text Text(50)")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld40Nummer Long")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld40SubNr Long")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld40Bezeichnung Text(50)")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld40Text Text(50)")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld41Nummer Long")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld41SubNr Long")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld41Bezeichnung Text(50)")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld41Text Text(50)")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld42Nummer Long")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld42SubNr Long")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld42Bezeichnung Text(50)")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld42Text Text(50)")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld43Nummer Long")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld43SubNr Long")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld43Bezeichnung Text(50)")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld43Text Text(50)")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld44Nummer Long")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld44SubNr Long")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld44Bezeichnung Text(50)")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld44Text Text(50)")
		' Slots 45, 46 and 47 are created here, but the UPDATE below assigns nothing to them, so
		' they keep whatever the new columns hold by default.
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld45Nummer Long")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld45SubNr Long")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld45Bezeichnung Text(50)")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld45Text Text(50)")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld46Nummer Long")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld46SubNr Long")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld46Bezeichnung Text(50)")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld46Text Text(50)")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld47Nummer Long")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld47SubNr Long")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld47Bezeichnung Text(50)")
		DBAllg.abfrageAusführen("alter table Uebersetzungstabelle add column TRFeld47Text Text(50)")

		' Fills slots 27 to 44, eighteen in all. Each slot's Nummer is its index minus seven and
		' its SubNr is 0, so TRFeld30 gets 23 and TRFeld44 gets 37, while Bezeichnung and Text
		' receive the same string. TRFeld27 has no ALTER in this step, so it has to be present
		' beforehand or the single statement fails and no slot is filled. Only rows with TRSPRACHE
		' 'A' and TRFormularBezeichnung 'Verständigung A4' change.
		DBAllg.abfrageAusführen("UPDATE Uebersetzungstabelle SET TRFeld27Nummer=20, TRFeld27SubNr=0, TRFeld27Bezeichnung='Wohnung', TRFeld27Text='Wohnung',TRFeld28Nummer=21, TRFeld28SubNr=0, TRFeld28Bezeichnung='Lokal', TRFeld28Text='Lokal', TRFeld29Nummer=22, TRFeld29SubNr=0, TRFeld29Bezeichnung='Garage', TRFeld29Text='Garage', TRFeld30Nummer=23, TRFeld30SubNr=0, TRFeld30Bezeichnung='Abstellplatz', TRFeld30Text='Abstellplatz', TRFeld31Nummer=24, TRFeld31SubNr=0, TRFeld31Bezeichnung='Garconniere', TRFeld31Text='Garconniere', TRFeld32Nummer=25, TRFeld32SubNr=0, TRFeld32Bezeichnung='Startwohnung', TRFeld32Text='Startwohnung', TRFeld33Nummer=26, TRFeld33SubNr=0, TRFeld33Bezeichnung='Wohnplatz', TRFeld33Text='Wohnplatz', TRFeld34Nummer=27, TRFeld34SubNr=0, TRFeld34Bezeichnung='Büro', TRFeld34Text='Büro', TRFeld35Nummer=28, TRFeld35SubNr=0, TRFeld35Bezeichnung='Ordination', TRFeld35Text='Ordination', TRFeld36Nummer=29, TRFeld36SubNr=0, TRFeld36Bezeichnung='Sonstige Einheit', TRFeld36Text='Sonstige Einheit', TRFeld37Nummer=30, TRFeld37SubNr=0, TRFeld37Bezeichnung='Einstellplatz überdacht', TRFeld37Text='Einstellplatz überdacht', TRFeld38Nummer=31, TRFeld38SubNr=0, TRFeld38Bezeichnung='Einstellplatz n. überdacht', TRFeld38Text='Einstellplatz n. überdacht', TRFeld39Nummer=32, TRFeld39SubNr=0, TRFeld39Bezeichnung='Magazin', TRFeld39Text='Magazin', TRFeld40Nummer=33, TRFeld40SubNr=0, TRFeld40Bezeichnung='Lager', TRFeld40Text='Lager', TRFeld41Nummer=34, TRFeld41SubNr=0, TRFeld41Bezeichnung='Halle', TRFeld41Text='Halle', TRFeld42Nummer=35, TRFeld42SubNr=0, TRFeld42Bezeichnung='BE INAKTIV', TRFeld42Text='BE INAKTIV', TRFeld43Nummer=36, TRFeld43SubNr=0, TRFeld43Bezeichnung='Garage beheizt', TRFeld43Text='Garage beheizt', TRFeld44Nummer=37, TRFeld44SubNr=0, TRFeld44Bezeichnung='zu überweisender Betrag', TRFeld44Text='zu überweisender Betrag' WHERE TRSPRACHE ='A' AND TRFormularBezeichnung='Verständigung A4'")

        ' Connections close in reverse order of opening, and the Exit Sub keeps the normal path
        ' from falling into the handler below.
        DBMand.schließen
        DBAllg.schließen
        Exit Sub

L0:
        err.ProgrammName = "Update 20"
        ' The program name is put on err before the number is checked, so it is set whichever
        ' branch is taken. The two numbers listed resume at the statement after the failing one.
        Select Case err.Number
            Case 3380 : Resume Next
            Case 3010 : Resume Next
            ' Any other number goes to VbStandardFehler and then closes both connections. With no
            ' Resume the sub ends there, so the statements after the failing one are not run.
            Case Else : err.VbStandardFehler()
                DBMand.schließen()
                DBAllg.schließen()
        End Select
    End Sub
End Class
