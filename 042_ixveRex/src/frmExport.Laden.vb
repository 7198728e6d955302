' Holds the load and helper logic of the export form, which gathers bookings into a per-month work
' table before they are written out. Load sets the default period, creates the work table, points
' every connection at the general or client database, fills the definition list and applies
' license and access rules. The period lives as text in inpVonDatum and inpBisDatum, and
' bFenrivexKz decides whether it is a month/year range or a single month with a choosable yearly
' bookings table. JbDataSchreibeDaten, KontoBereitsVorhanden and HatUstCode work together to merge
' source rows from ExpData into JbData.
Imports quariRa
Imports hvwDBCon
Imports hvwZwInfo
Imports JetOleDb

Partial Public Class frmExport
    Inherits quariRa.hvwStandardForm


    Private Sub frmExport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        err.DllName = "ixveRex"

        Try
            MenuBar.Visible = False
            ToolBar.Visible = False

            ObjAuswahl.init(Info)

            ' License number 2180 switches the form to the monthly variant with a table choice,
            ' and bFenrivexKz drives the period format and the combo below.
            If Info.LizenzNummer = 2180 Then
                bFenrivexKz = True
            Else
                bFenrivexKz = False
            End If
            chkTabelleWaehlen.Visible = bFenrivexKz
            cmbTabellen.Visible = bFenrivexKz

            If bFenrivexKz = False Then
                ' Without bFenrivexKz the fields hold only month and year, for example "01.2023"
                ' to "12.2023", and later checks put "01." in front to form a full date.
                inpVonDatum.Text = "01." & Info.Buchungsjahr
                inpBisDatum.Text = "12." & Info.Buchungsjahr
            Else
                ' With bFenrivexKz the fields hold full dates instead, from the first to the last
                ' day of the status month.
                inpVonDatum.Text = "01." & Info.Monatsstatus.Month & "." & Info.Monatsstatus.Year
                inpBisDatum.Text = funktionen.dhLastDayinMonth(CDate(inpVonDatum.Text)).ToString
            End If

            ' The work table must exist before any export step adds rows to it.
            Call WorktabelleErstellen()

            ' Definitions and export settings come from the general database path, while bookings,
            ' objects and accounts come from the client database path.
            FDCon.pfad = Info.HvDbPfadAllg
            ExportCon.pfad = Info.HvDbPfadAllg
            AeCon.pfad = Info.HvDbPfadMand
            ExpCon.pfad = Info.HvDbPfadMand
            ZsCon.pfad = Info.HvDbPfadMand
            OoCon.pfad = Info.HvDbPfadMand
            KkCon.pfad = Info.HvDbPfadMand

            'DATEN HOLEN
            FDData = FDCon.abfrageAusführen("SELECT * FROM Felddefinitionen ORDER BY DefNr")
            For Each FDDaten As DataRow In FDData.Rows
                lstTabellenVorhanden.Items.Add(FDDaten.Item("DefBezeichnung"))
            Next
            ' Starting is only possible when at least one field definition exists.
            DruckStarten.Enabled = lstTabellenVorhanden.Items.Count > 0

            'AE holen für Berechtigter und Verfasser im  Deckblatt
            Call AESelect()
            ' The yearly tables are probed over AeCon's connection, which AESelect has opened.
            If bFenrivexKz Then FillTabellenCombo()
            'Mandantendaten holen
            MaData = funktionen.MandSelect(Info)

            If Info.UserNr <> 0 Then
                Designer.Visible = False
            End If

            'Zum Testen, um nicht immer neue Einstellungen vornehmen zu müssen
            If Debugger.IsAttached Then
                inpTextdateiEndung.Text = ".csv"
                inpTrennzeichen.Text = ";"
                chkMitHeaders.Checked = True
                chkKeineAuffuellzeichen.Checked = True
                chkTrennzeichen.Checked = True

                Button1.Visible = True
                Button2.Visible = True
                grpDateiformat.Visible = True
                chkMitHeaders.Visible = True
                chkKeineAuffuellzeichen.Visible = True
            End If

            'cmbKundenAuswahl befüllen
            If Info.LizenzNummer = 99 Or Info.UserNr = 0 Then
                cmbKundenAuswahl.Items.Add("Quamevel")
                cmbKundenAuswahl.Items.Add("Fenrivex")
                cmbKundenAuswahl.Visible = True
                ' Setting SelectedIndex from -1 to 0 raises SelectedIndexChanged, so
                ' KundenAnsichtSwitch runs at once and applies profile 0, which also resets
                ' bFenrivexKz to False.
                cmbKundenAuswahl.SelectedIndex = 0
            ElseIf Info.LizenzNummer = 2122 Then
                'Lizenznummer für Calritec-Dalmelor
                lblExpParamHeader.Visible = False
                cmbKundenAuswahl.Visible = False
                chkTabelleWaehlen.Visible = False
                cmbTabellen.Visible = False

                inpTextdateiEndung.Text = ".csv"
                inpTrennzeichen.Text = ";"
                chkMitHeaders.Checked = True
                chkKeineAuffuellzeichen.Checked = True
                chkTrennzeichen.Checked = True

                grpDateiformat.Visible = True
                chkMitHeaders.Visible = True
                chkKeineAuffuellzeichen.Visible = True
            Else
                cmbKundenAuswahl.Visible = False
            End If

            ' Without access rights the whole form becomes read-only and starting stays disabled,
            ' whatever the branches above enabled.
            If Info.Zugriffsrecht.AllgBuSchnittstelle = Zugriffsrechte.Berechtigung.KeinZugriff Then
                funktionen.nurLesen(Me)
                DruckStarten.Enabled = False
            End If
        Catch ex As Exception
            err.ProgrammName = "frmExport, in FormLoad"
            err.VbStandardFehler(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Because it also handles VisibleChanged, every connection is closed each time the form is
    ''' shown or hidden, not only when it closes.
    ''' </summary>
    Overrides Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosed
        ZsCon.schließen()
        ExpCon.schließen()
        AeCon.schließen()
        FDCon.schließen()
        OoCon.schließen()
        KkCon.schließen()
        ExportCon.schließen()
    End Sub
    Private Sub WorktabelleErstellen()
        Try
            ' The table is built only once per form instance, and later calls just empty it, so
            ' the column layout and key stay fixed.
            If IsNothing(JbData) Then
                'WorkTabelle aufbereiten *****************
                JbData = New DataTable
                ' Column order matters, because JbDataSchreibeDaten copies source columns 0 to 15
                ' by position and writes the position value into column 16.
                JbData.Columns.Add("JBuObjNr", GetType(Integer))
                JbData.Columns.Add("JBuKontoNr", GetType(String))
                JbData.Columns.Add("JBuDatum", GetType(Date))
                JbData.Columns.Add("JBuBelegNr", GetType(Integer))
                JbData.Columns.Add("JBuNr", GetType(Integer))
                JbData.Columns.Add("JBuBetrag", GetType(Decimal))
                JbData.Columns.Add("JBuSH", GetType(String))
                JbData.Columns.Add("JBuUstBetrag", GetType(Decimal))
                JbData.Columns.Add("JBuText1", GetType(String))
                JbData.Columns.Add("JBuText2", GetType(String))
                JbData.Columns.Add("JBuGegKontoNr", GetType(String))
                JbData.Columns.Add("JBuJournalNr", GetType(Integer))
                JbData.Columns.Add("JBuJournalPlazierungNr", GetType(Integer))
                JbData.Columns.Add("JBuSHVorzeichen", GetType(Integer))
                JbData.Columns.Add("JBuArt", GetType(String))
                JbData.Columns.Add("JBuHerkunft", GetType(String))
                JbData.Columns.Add("JBuVoranmPos", GetType(Integer))

                Dim pk(3) As DataColumn
                pk(0) = JbData.Columns("JBuObjNr")
                pk(1) = JbData.Columns("JBuKontoNr")
                pk(2) = JbData.Columns("JBuDatum")
                pk(3) = JbData.Columns("JBuSH")
                ' The key on object, account, date and debit/credit flag makes Rows.Add throw a
                ' ConstraintException when a row with the same four values is added.
                JbData.PrimaryKey = pk
                '---------------
            Else
                ' Tabelle löschen
                If JbData.Rows.Count > 0 Then
                    ' Rows are deleted from the end backwards, so a newly added row that Delete
                    ' removes at once does not shift the indices still to be visited.
                    For i = JbData.Rows.Count - 1 To 0 Step -1
                        JbData.Rows(i).Delete()
                    Next
                End If
            End If

        Catch ex As Exception
            err.ProgrammName = "frmExport, in WorktabelleErstellen,"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Private Function Datumpruefen() As Boolean
        Dim DatVon As Date
        Dim DatBis As Date
        Dim VonJr As String
        Dim BisJr As String

        ' inpVonDatum must hold month and year only, and CDate throws on other text because this
        ' method has no handler, so inpBuchdatumPrüf or similar checks must run first.
        DatVon = CDate("01." & inpVonDatum.Text)
        DatBis = funktionen.dhLastDayinMonth(CDate(inpBisDatum.Text))

        VonJr = Microsoft.VisualBasic.Right(inpVonDatum.Text, 4)
        BisJr = Microsoft.VisualBasic.Right(inpBisDatum.Text, 4)

        ' Only the last four characters are compared, for example "03.2023" and "11.2023" both
        ' give "2023" and pass, while "11.2022" to "02.2023" fails.
        If BisJr <> VonJr Then
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es nicht nicht erlaubt, eine Zeitspanne jahresübergreifend anzugeben!", ToolTipIcon.Error)
            Return False
        End If

        Return True
    End Function
    Private Function inpBuchdatumPrüf() As Boolean
        inpBuchdatumPrüf = False
        If Not IsDate(inpVonDatum.Text) Then
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Von-Datum ist ungültig." & vbCrLf & "Bitte ein gültiges Datum im Format TT.MM.JJ oder TT.MM.JJJJ eingeben.", ToolTipIcon.Error)
            inpVonDatum.Focus()
        ElseIf Not IsDate(inpBisDatum.Text) Then
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Bis-Datum ist ungültig." & vbCrLf & "Bitte ein gültiges Datum im Format TT.MM.JJ oder TT.MM.JJJJ eingeben.", ToolTipIcon.Error)
            inpBisDatum.Focus()
        ElseIf CDate(inpBisDatum.Text) < CDate(inpVonDatum.Text) Then
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Bis-Datum darf nicht vor Von-Datum liegen." & vbCrLf & "Bitte ein gültiges Datum im Format TT.MM.JJ oder TT.MM.JJJJ eingeben.", ToolTipIcon.Error)
            inpBuchdatumPrüf = False
        Else
            inpBuchdatumPrüf = True
        End If
    End Function
    Private Sub FillTabellenCombo()
        Dim sJbTableName As String
        Dim CurrentYear As Integer = Now.Year
        Dim index As Integer = 0
        Dim gefunden As Integer = 0
        ' Probes the years from now down to 2002, newest first, so index 0 of the combo holds the
        ' latest existing table.
        For i As Integer = CurrentYear To 2002 Step -1
            sJbTableName = "ObjKanzleiBuchungen" & i.ToString
            If DoesTableExist(sJbTableName, AeCon.OLEconnection.ConnectionString) Then
                cmbTabellen.Items.Add(sJbTableName)
                If sJbTableName.Equals("TEST") Then
                    gefunden = index
                End If
                index += 1
            End If
        Next

        ' The combo keeps the first entry, the latest year; when no table was found Count - 1 is
        ' -1 and nothing is selected.
        If gefunden >= 0 And gefunden <= cmbTabellen.Items.Count - 1 Then
            cmbTabellen.SelectedIndex = gefunden
        End If
    End Sub
    Function DoesTableExist(tblName As String, cnnStr As String) As Boolean
        Dim exists As Boolean
        Dim cnn As OleDbConnection = New OleDbConnection(cnnStr)
        cnn.Open()

        ' The restriction array follows the OLE DB order catalog, schema, table name, table type,
        ' so only the table name filters and one or more rows mean the table exists.
        Dim schema As DataTable = cnn.GetSchema("Tables", New String() {Nothing, Nothing, tblName, Nothing})
        If schema.Rows.Count = 0 Then
            exists = False
        Else
            exists = True
        End If

        schema.Dispose()
        ' Each call opens and closes its own connection from the given string, so a full year scan
        ' opens one connection per year.
        cnn.Close()
        cnn.Dispose()

        Return exists
    End Function
    Private Sub JbDataSchreibeDaten(ByVal VoranmPos As Integer, ByVal RowIndex As Integer)
        ' Rows already merged into an existing month entry are not inserted again.
        If KontoBereitsVorhanden(VoranmPos, RowIndex) = False Then
            Try
                Dim NewDataRow As DataRow = JbData.NewRow
                ' datatable auffüllen
                For i As Integer = 0 To 15 'Anzahl
                    ' Expects the first 16 columns of ExpData in the same order and of compatible
                    ' types as JbData's columns 0 to 15.
                    NewDataRow.Item(i) = ExpData.Rows(RowIndex).Item(i)
                Next

                NewDataRow.Item(16) = VoranmPos

                JbData.Rows.Add(NewDataRow)

            Catch ex As Exception
                err.ProgrammName = "frmExport, in JbDataSchreibeDaten,"
                err.VbStandardFehler(ex)
            End Try
        End If
    End Sub
    Private Function KontoBereitsVorhanden(ByVal VoranmPos As Integer, ByVal RowIndex As Integer) As Boolean
        Try
            Dim jahresdatum As Date = CDate(ExpData.Rows(RowIndex).Item("BuDatum"))
            ' The booking date is cut to the first of its month, so all bookings of one month fall
            ' into one range.
            jahresdatum = CDate("01." & jahresdatum.Month & "." & jahresdatum.Year)

            Dim akMonatInt As Integer = jahresdatum.Month
            Dim akMonaT As String = funktionen.dhLastDayinMonth(jahresdatum).ToString
            ' The range is built as MM/dd/yyyy, the form DataTable expressions read between #
            ' signs, and the day is taken from the first two characters of the last-day string.
            ' For example 15.03.2023 gives 03/01/2023 to 03/31/2023.
            akMonaT = akMonatInt.ToString("D2") & "/" & akMonaT.Substring(0, 2) & "/" & jahresdatum.Year.ToString
            Dim MonatVon As String = akMonatInt.ToString("D2") & "/" & "01" & "/" & jahresdatum.Year.ToString


            Dim selStat As String = "JBuKontoNr = '" & ExpData.Rows(RowIndex).Item("BuKontoNr").ToString &
                                    "'AND JBuObjNr = " & CInt(ExpData.Rows(RowIndex).Item("BuObjNr")) &
                                    " AND JBuVoranmPos = " & VoranmPos &
                                    " AND JBuSH = '" & ExpData.Rows(RowIndex).Item("BuSH").ToString &
                                    "' AND (JBuDatum >= #" & MonatVon & "# AND JBuDatum <= #" & akMonaT & "#)"

            ' A match means the same object, account, position and debit/credit flag already have
            ' a row in that month.
            Dim selrows() As DataRow = JbData.Select(selStat)
            If selrows.Length = 0 Then
                Return False
            Else
                ' Amounts and tax are added to the first match, which keeps its own date, and True
                ' tells the caller to skip inserting.
                selrows(0).Item("JBuBetrag") = CDec(selrows(0).Item("JBuBetrag")) + CDec(ExpData.Rows(RowIndex).Item("BuBetrag"))
                selrows(0).Item("JBuUstBetrag") = CDec(selrows(0).Item("JBuUstBetrag")) + CDec(ExpData.Rows(RowIndex).Item("BuUstBetrag"))
                Return True
            End If
        Catch ex As Exception
            err.ProgrammName = "frmExport, in KontoBereitsVorhanden,"
            err.VbStandardFehler(ex)
            ' After an error False is returned, so the caller goes on and tries to insert the row
            ' as new.
            Return False
        End Try
    End Function
    Private Function HatUstCode(ByVal KontoNr As String) As Integer
        Try
            Dim akJahr As Integer = CDate("01." & inpVonDatum.Text).Year
            ' Looks up the account in the master data for the year of the From period, and single
            ' quotes are doubled so the account number cannot end the string literal.
            KkData = KkCon.abfrageAusführen("SELECT * FROM ObjKanzleiKontenstamm WHERE KontoJJ = " & akJahr & " AND KontoNr = '" & Replace(KontoNr, "'", "''") & "'")
            If KkData.Rows.Count = 0 Then Return 0
            If IsDBNull(KkData.Rows(0).Item("KontoVoranmPos")) Then Return 0
            ' Only positions 1 to 96 count; a missing account, a null value, 0 or 97 and above all
            ' give 0, as does any error.
            If CInt(KkData.Rows(0).Item("KontoVoranmPos")) > 0 And CInt(KkData.Rows(0).Item("KontoVoranmPos")) < 97 Then
                Return CInt(KkData.Rows(0).Item("KontoVoranmPos"))
            End If
            Return 0
        Catch ex As Exception
            err.ProgrammName = "frmExport, in HatUstCode,"
            err.VbStandardFehler(ex)
            Return 0
        End Try
    End Function
    Private Function ObjExport(ByVal ObjNr As Integer) As Boolean
        OoData = OoCon.abfrageAusführen("SELECT ObjBmdExport FROM ObjDaten WHERE ObjNummer = " & ObjNr)
        If OoData.Rows.Count = 0 Then Return False
        ' An object is exported only when its flag equals 1, and an unknown object number returns
        ' False.
        If CInt(OoData.Rows(0).Item("ObjBmdExport")) = 1 Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub KundenAnsichtSwitch() Handles cmbKundenAuswahl.SelectedIndexChanged
        If cmbKundenAuswahl.Items.Count = 0 Then Exit Sub

        Select Case cmbKundenAuswahl.SelectedIndex
            Case 0
                'Quamevel
                inpVonDatum.Text = "01." & Info.Buchungsjahr
                inpBisDatum.Text = "12." & Info.Buchungsjahr
                chkTabelleWaehlen.Checked = False
                chkTabelleWaehlen.Visible = False
                cmbTabellen.Visible = False
                ' bFenrivexKz must follow the selected profile, since the period format and table
                ' choice depend on it.
                bFenrivexKz = False
            Case 1
                'Fenrivex
                inpVonDatum.Text = CDate("01." & Now.Month & "." & Now.Year)
                inpBisDatum.Text = funktionen.dhLastDayinMonth(Now)
                chkTabelleWaehlen.Visible = True
                cmbTabellen.Visible = True
                bFenrivexKz = True
                FillTabellenCombo()
        End Select

        ' Runs after both branches, once the period and bFenrivexKz match the chosen profile.
        SetFileName()

    End Sub
End Class
