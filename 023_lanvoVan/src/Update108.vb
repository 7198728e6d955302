''' <summary>
''' Works on the database at Info.HvDbPfadMand. It creates one SubObjKanzleiBuchungen table per year
''' from 2020 to the current year, plus a SubObjKanzleiSalden table. It adds AdrSubBnSammelkonto to
''' both address tables and widens several e-mail columns to Text(255). Nearly every statement has
''' its own Try, so one failure, such as an object that already exists, does not stop the rest.
''' ErstelleSubObjKanzleiBuchungen uses the same open DBMand connection and appends to the same
''' Report, which gets the "Update 108" prefix before closing.
''' </summary>
Public Class Update108
    Inherits Update
    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub
    Public Sub New()
        version = 108
    End Sub

    Public Overrides Sub update()
        version = 108
        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()

        ' This outer Try only catches what escapes the helper, which has its own Catch, so every
        ' year is attempted even when an earlier year's table already exists.
        Try
            ' Both ends of the range are included: run in 2023, it creates tables for 2020, 2021,
            ' 2022 and 2023. In any year before 2020 the loop does not run at all.
            For jahr As Integer = 2020 To Now.Year
                ErstelleSubObjKanzleiBuchungen(jahr.ToString)
            Next
        Catch e As Exception 'ist schon da, also Error ausgeben
            If ErrorValid(e.Message) Then Report &= (vbCrLf & "Fehler: " & e.Message & vbCrLf & vbCrLf)
        End Try

        Try
            DBMand.abfrageAusführen("CREATE TABLE SubObjKanzleiSalden  (SsJJ LONG, SsObjNr LONG, SsKontoNr TEXT(10), SsBuNr LONG, CONSTRAINT PrimaerSchluessel  PRIMARY KEY (SsJJ, SsObjNr, SsKontoNr));")
        Catch e As Exception 'ist schon da, also Error ausgeben
            If ErrorValid(e.Message) Then Report &= (vbCrLf & "Fehler: " & e.Message & vbCrLf & vbCrLf)
        End Try

        ' Value written below into NULL AdrSubBnSammelkonto entries of both address tables.
        Dim sub_Sammel_knr As String = ""

        Try
            DBMand.abfrageAusführen("ALTER TABLE AdressStamm ADD COLUMN AdrSubBnSammelkonto TEXT(10)")
        Catch e As Exception 'ist schon da, also Error ausgeben
            If ErrorValid(e.Message) Then Report &= (vbCrLf & "Fehler: " & e.Message & vbCrLf & vbCrLf)
        End Try
        ' Only NULL entries are set, so values stored by an earlier run are kept.
        Try
            DBMand.abfrageAusführen("UPDATE AdressStamm SET AdrSubBnSammelkonto = '" & sub_Sammel_knr & "' WHERE (AdrSubBnSammelkonto IS NULL)")
        Catch e As Exception 'ist schon da, also Error ausgeben
            If ErrorValid(e.Message) Then Report &= (vbCrLf & "Fehler: " & e.Message & vbCrLf & vbCrLf)
        End Try
        Try
            DBMand.abfrageAusführen("ALTER TABLE AdressStamm_InaktiveAdr ADD COLUMN AdrSubBnSammelkonto TEXT(10)")
        Catch e As Exception 'ist schon da, also Error ausgeben
            If ErrorValid(e.Message) Then Report &= (vbCrLf & "Fehler: " & e.Message & vbCrLf & vbCrLf)
        End Try
        Try
            DBMand.abfrageAusführen("UPDATE AdressStamm_InaktiveAdr SET AdrSubBnSammelkonto = '" & sub_Sammel_knr & "' WHERE (AdrSubBnSammelkonto IS NULL)")
        Catch e As Exception 'ist schon da, also Error ausgeben
            If ErrorValid(e.Message) Then Report &= (vbCrLf & "Fehler: " & e.Message & vbCrLf & vbCrLf)
        End Try

        ' Each widening has its own Try, so one failing table does not block the rest. The AdDaten
        ' pair and the EmailErrorSettings pair each share a block, so the second column of a pair
        ' is skipped when the first throws.
        Try
            DBMand.abfrageAusführen("ALTER TABLE AdressStamm ALTER COLUMN ADREmail Text(255)")
        Catch e As Exception 'ist schon da, also Error ausgeben
            If ErrorValid(e.Message) Then Report &= (vbCrLf & "Fehler: " & e.Message & vbCrLf & vbCrLf)
        End Try
        Try
            DBMand.abfrageAusführen("ALTER TABLE AdressStamm_InaktiveAdr ALTER COLUMN ADREmail Text(255)")
        Catch e As Exception 'ist schon da, also Error ausgeben
            If ErrorValid(e.Message) Then Report &= (vbCrLf & "Fehler: " & e.Message & vbCrLf & vbCrLf)
        End Try

        Try
            DBMand.abfrageAusführen("ALTER TABLE HauseigentümerDaten ALTER COLUMN HeEMail Text(255)")
        Catch e As Exception 'ist schon da, also Error ausgeben
            If ErrorValid(e.Message) Then Report &= (vbCrLf & "Fehler: " & e.Message & vbCrLf & vbCrLf)
        End Try
        Try
            DBMand.abfrageAusführen("ALTER TABLE AdDaten ALTER COLUMN AdEMailAdr Text(255)")
            DBMand.abfrageAusführen("ALTER TABLE AdDaten ALTER COLUMN AdEMailAdr2 Text(255)")
        Catch e As Exception 'ist schon da, also Error ausgeben
            If ErrorValid(e.Message) Then Report &= (vbCrLf & "Fehler: " & e.Message & vbCrLf & vbCrLf)
        End Try

        Try
            DBMand.abfrageAusführen("ALTER TABLE EmailProtokoll ALTER COLUMN EmProMail Text(255)")
        Catch e As Exception 'ist schon da, also Error ausgeben
            If ErrorValid(e.Message) Then Report &= (vbCrLf & "Fehler: " & e.Message & vbCrLf & vbCrLf)
        End Try

        Try
            DBMand.abfrageAusführen("ALTER TABLE EmailErrorSettings ALTER COLUMN MailAnzeigeAdresse Text(255)")
            DBMand.abfrageAusführen("ALTER TABLE EmailErrorSettings ALTER COLUMN MailUserAccount Text(255)")
        Catch e As Exception 'ist schon da, also Error ausgeben
            If ErrorValid(e.Message) Then Report &= (vbCrLf & "Fehler: " & e.Message & vbCrLf & vbCrLf)
        End Try

        If Report = "" Then Report = vbCrLf & "Keine Fehler bei der Durchführung."
        Report = "Update " & version.ToString & ": " & Report
        DBMand.schließen()
    End Sub
    ''' <summary>
    ''' Builds the table name by appending buchungsJahr, so "2021" gives SubObjKanzleiBuchungen2021.
    ''' The table has a five-column primary key plus an index on BuJournalNr and BuObjNr.
    ''' </summary>
    Private Sub ErstelleSubObjKanzleiBuchungen(ByVal buchungsJahr As String)
        Try
            DBMand.abfrageAusführen("CREATE TABLE SubObjKanzleiBuchungen" & buchungsJahr & "(BuObjNr long, BuKontoNr  text(10), BuDatum Date, BuBelegNr long, BuNr long, BuBetrag currency, BuSH text(1), BuUstBetrag currency, BuText1 text(80), BuText2 text(80), BuGegKontoNr text(10), BuJournalNr long, BuJournalPlazierungNr long, BuSHVorzeichen integer, BuArt text(4), BuHerkunft integer, BuAusgabeNr long, BuBetr1 currency, BuKorrKz text(1), BuKreisNr long, BuLoeschPos long, Zeitstempel Date, BuSubObjNr long, CONSTRAINT PrimaerSchluessel  PRIMARY KEY (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr));")
            ' The index needs the table, so when CREATE TABLE throws, this statement is skipped
            ' and a single message goes to Report.
            DBMand.abfrageAusführen("CREATE INDEX  SekundaerSchluessel on SubObjKanzleiBuchungen" & buchungsJahr & "([BuJournalNr], [BuObjNr]);")
        Catch e As Exception 'ist schon da, also Error ausgeben
            If ErrorValid(e.Message) Then Report &= (vbCrLf & "Fehler: " & e.Message & vbCrLf & vbCrLf)
        End Try
    End Sub
End Class
