' Lists the invoices of one document type for a chosen month range, hands them to List & Label for
' design or printing, and offers two yearly statistics from the menu bar. On load, the newest
' invoice date fills a month label, and AfSelect then reads that whole year's invoices and shows
' the last order number. Both buttons check the from and to months, reload AfData for that range
' and call BuildTabelle. BuildTabelle creates a fresh ÜbergabeTabelle, and TabelleFüllen adds one
' row per invoice with a customer name and a net amount, taking item sums from AbSUMSelect through
' shared fields. VerarbVariante is the document-type filter in every query, so PelsaviaStatistik
' changes it only for one query. All four connections get the same database path and are closed
' together.
Imports hvwDBCon
Imports quariRa
Imports hvwAllgError
Imports combit.ListLabel24

Public Class frmFakturenListe

    ''' <summary>
    ''' Each connection below has its own DataTable. The connection runs a query and the table holds
    ''' its last result, which the next query on the same connection replaces.
    ''' </summary>
    Dim AbSumData As DataTable
    Dim AbSumCon As New hvwDBConNET

    Dim MaData As DataTable
    Dim MaCon As New hvwDBConNET

    Dim AdData As DataTable
    Dim AdCon As New hvwDBConNET

    Dim AfData As DataTable
    Dim AfCon As New hvwDBConNET

    ''' <summary>
    ''' Every query in this form filters AfBelegArtCode or AbBelegArtCode by this value. It is 1
    ''' here, and only PelsaviaStatistik changes it, to 2, for a single query.
    ''' </summary>
    Dim VerarbVariante As Integer = 1                   ' Vorbesetzung Kunden Variante 1

    ''' <summary>
    ''' Holds the order number of the last row that AfSelect read. It is also shown in
    ''' lblLetzteAfAuftrNr.
    ''' </summary>
    Dim LetzteAfAuftrNr As Long
    ''' <summary>
    ''' Set in the load handler to the month after the newest invoice month. ChkWartungsPeriodeDatum
    ''' gets the same value.
    ''' </summary>
    Dim PerDatum As Date
    ''' <summary>
    ''' Start and end of the invoice-date range. AfSelect sets them from the month label, and the
    ''' two button handlers set them from the input fields.
    ''' </summary>
    Dim AuswVonDatum As Date
    Dim AuswBisDatum As Date
    Dim ChkWartungsPeriodeDatum As Date
    ''' <summary>
    ''' AbSUMSelect writes these two fields and TabelleFüllen reads them right after the call. That
    ''' is how the item total and the discount total are passed back instead of as return values.
    ''' </summary>
    Dim SumFakturensumme As Decimal
    Dim SumRabattsumme As Decimal

    ''' <summary>
    ''' Rebuilt by BuildTabelle on each button click. Its DataTable name "Tabelle" is the data
    ''' member that is later passed to Info.ListLabel.SetDataBinding.
    ''' </summary>
    Dim ÜbergabeTabelle As DataTable

    ''' <summary>
    ''' Runs on every VisibleChanged and on FormClosed. It closes all four connections, so the
    ''' queries that follow rely on hvwDBConNET being able to run again after schließen.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles MyBase.VisibleChanged, MyBase.FormClosed
        AfCon.schließen()
        AdCon.schließen()
        MaCon.schließen()
        AbSumCon.schließen()
    End Sub

    Private Sub frmFakturenListe_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        err.DllName = "norsaRia"

        Try

            ' The standard toolbar and menu are hidden and replaced by two menu bar items for the
            ' statistics.
            ToolBar.Visible = False
            setMenu(False)
            addMenuBarItem("mnuFakturStatistik", "Fakturen-Statistik", "")
            addMenuBarItem("mnuPelsaviaStatistik", "Pelsavia-Statistik", "")
            ' The handlers are attached by position in MenuBar.Items, so the order of the two
            ' addMenuBarItem calls decides which statistic each item opens.
            AddHandler MenuBar.Items(0).Click, Sub() FakturaStatistik()
            AddHandler MenuBar.Items(1).Click, Sub() PelsaviaStatistik()

            ' All four connections work on the same database path.
            AbSumCon.pfad = Info.HvDbPfadMand
            MaCon.pfad = Info.HvDbPfadMand
            AdCon.pfad = Info.HvDbPfadMand
            AfCon.pfad = Info.HvDbPfadMand

            If Not Info.UserNr = 0 Then Designer.Visible = False

            ' Sorting descending makes Rows(0) the newest invoice date. An empty table leads to
            ' the "nicht vorhanden" text below.
            MaData = MaCon.abfrageAusführen("SELECT AfFakturenDatum  FROM AfDaten ORDER BY AfFakturenDatum DESC")

            Dim PeriodeJJMM As String = ""

            With MaData
                If .Rows.Count > 0 Then
                    With .Rows(0)
                        ' Builds "MM.yyyy" from the newest date. Month 3 is padded to "03", which
                        ' gives "03." followed by the year. Months 10 to 12 need no padding, so
                        ' the else branch joins the month number directly.
                        If DatePart(DateInterval.Month, CDate(!AfFakturenDatum), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 10 Then
                            PeriodeJJMM = "0" & DatePart(DateInterval.Month, CDate(!AfFakturenDatum), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                            lblLtztSoftwMMJJJJ.Text = PeriodeJJMM & "." & DatePart(DateInterval.Year, CDate(!AfFakturenDatum), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                        Else
                            lblLtztSoftwMMJJJJ.Text = DatePart(DateInterval.Month, CDate(!AfFakturenDatum), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) & "." & DatePart(DateInterval.Year, CDate(!AfFakturenDatum), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                        End If
                    End With
                Else
                    lblLtztSoftwMMJJJJ.Text = "nicht vorhanden"
                End If
            End With

            ' When the label holds a parsable month, the period date is that date moved one month
            ' forward. Otherwise the month status from Info is used. DateSerial carries an
            ' overflowing month into the next year, so month 12 plus 1 becomes January of the
            ' following year.
            If IsDate(lblLtztSoftwMMJJJJ.Text) Then
                PerDatum = CDate(lblLtztSoftwMMJJJJ.Text)
                PerDatum = DateSerial(Year(PerDatum), Month(PerDatum) + 1, DateAndTime.Day(PerDatum))
                ChkWartungsPeriodeDatum = PerDatum
            Else
                PerDatum = Info.Monatsstatus
                PerDatum = DateSerial(Year(PerDatum), Month(PerDatum) + 1, DateAndTime.Day(PerDatum))
                ChkWartungsPeriodeDatum = PerDatum
            End If

            ' Runs after the label is set, because AfSelect takes its year range from the label
            ' text.
            AfSelect()

            If VerarbVariante = 1 Then           ' 1 = Kunden - 2 = Lieferanten
                Me.Text = "Kunden-Fakturenliste Druck"
            Else
                Me.Text = "Lieferanten-Fakturenliste Druck"
            End If

            ' Only user number 0 gets the List & Label designer button. Every other user can only
            ' print.
            If Info.UserNr = 0 Then
                Designer.Visible = True
            Else
                Designer.Visible = False
            End If

        Catch ex As Exception
            err.ProgrammName = "frmFakturenListe, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The columns are added by name only, so they hold strings. The Decimal amounts and formatted
    ''' dates written later are stored as text.
    ''' </summary>
    Private Sub BuildTabelle()

        Try
            ÜbergabeTabelle = New DataTable("Tabelle")
            ÜbergabeTabelle.Columns.Add("Auftr")
            ÜbergabeTabelle.Columns.Add("KundenNr")
            ÜbergabeTabelle.Columns.Add("Name")
            ÜbergabeTabelle.Columns.Add("LiefDat")
            ÜbergabeTabelle.Columns.Add("LiefNr")
            ÜbergabeTabelle.Columns.Add("FaktDat")
            ÜbergabeTabelle.Columns.Add("FaktNr")
            ÜbergabeTabelle.Columns.Add("Pos")
            ÜbergabeTabelle.Columns.Add("FaktNetto")
            ÜbergabeTabelle.Columns.Add("FaktMwst")
            ÜbergabeTabelle.Columns.Add("StoAuftrNrEZ")

            ' TabelleFüllen reads AfData, so AfData must already hold the invoices for the chosen
            ' range before this call.
            TabelleFüllen()

        Catch ex As Exception
            err.ProgrammName = "frmFakturenListe, in BuildTabelle"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub TabelleFüllen()

        Try

            Dim RowCount As Integer = 0
            Dim KundenName As String
            Dim FaktNetto As Decimal
            Dim FaktMwst As Decimal

            ' The buttons are disabled because DoEvents in the loop below processes clicks. A
            ' second click during the loop could otherwise start another run. The Finally block
            ' turns them back on.
            cmdOk.Enabled = False
            Designer.Enabled = False

            ' The progress bar maximum is the number of invoices, and each loop pass calls
            ' PerformStep once.
            progBar.Maximum = AfData.Rows.Count
            progBar.Value = 0

            For Each AfRow As DataRow In AfData.Rows

                ' The name is reset for each invoice. A booking type other than 0, 1 or 2
                ' therefore leaves the Name column empty.
                KundenName = ""
                RowCount += 1
                lblProgress.Text = "Verarbeite Faktura vom " & AfRow!AfFakturenDatum & "; insgesamt verarbeitet: " & RowCount
                System.Windows.Forms.Application.DoEvents()

                ' AdName von den Kunden, den Bestandnehmern oder den Versorgern einlesen
                Select Case AfRow!AfBuchungsArt
                    ' Booking type 0 looks up the customer in AdDaten by AfAdKeyNr. A missing
                    ' record gives the placeholder text instead of an error.
                    Case 0
                        AdData = AdCon.abfrageAusführen("SELECT AdName, AdEinzugCode  FROM AdDaten WHERE AdNr = " & CLng(AfRow!AfAdKeyNr))
                        With AdData
                            If .Rows.Count = 0 Then
                                KundenName = "*** KUNDENSTAMM NICHT EXISTENT ***"
                            Else
                                KundenName = .Rows(0)!AdName
                            End If
                        End With
                    Case 1
                        ' Booking type 1 splits AfAdKeyNr by position. Characters 1 to 5 give
                        ' HeObjNr and characters 6 to 9 give HeHeNr. For example, "000120003"
                        ' gives object 12, number 3.
                        AdData = AdCon.abfrageAusführen("SELECT *  FROM HauseigentümerDaten WHERE HeObjNr = " & CLng(Strings.Left(AfRow!AfAdKeyNr, 5)) & " AND HeHeNr = " & CLng(Mid(AfRow!AfAdKeyNr, 6, 4)))
                        With AdData
                            If .Rows.Count = 0 Then
                                KundenName = "*** KUNDENSTAMM NICHT EXISTENT ***"
                            Else
                                KundenName = .Rows(0)!HeName
                            End If
                        End With
                    Case 2
                        ' Booking type 2 uses three parts of AfAdKeyNr: characters 1 to 5 are the
                        ' object, 6 to 9 the unit and 10 to 11 the holder. "00012000301" gives
                        ' object 12, unit 3, holder 1. The join is needed because each holder row
                        ' is matched to its unit row by object and unit.
                        AdData = AdCon.abfrageAusführen(" SELECT * FROM BestandnehmerDaten" & _
                                                          " INNER JOIN BestandseinheitsDaten ON (BestandnehmerDaten.BnBeNr = BestandseinheitsDaten.BeBeNr) AND (BestandnehmerDaten.BnObjNr = BestandseinheitsDaten.BeObjNr) " & _
                                                          " WHERE BnObjNr = " & CLng(Strings.Left(AfRow!AfAdKeyNr, 5)) & _
                                                          " AND BnBeNr = " & CLng(Mid(AfRow!AfAdKeyNr, 6, 4)) & _
                                                          " AND BnBnNr = " & CLng(Mid(AfRow!AfAdKeyNr, 10, 2)))
                        With AdData
                            If .Rows.Count = 0 Then
                                KundenName = "*** KUNDENSTAMM NICHT EXISTENT ***"
                            Else
                                KundenName = .Rows(0)!BnName
                            End If
                        End With
                End Select

                ' A package price replaces the item lines. The package price becomes the total and
                ' no discount applies. Otherwise AbSUMSelect fills both shared sum fields for this
                ' order.
                If Not AfRow!AfPaketpreis = 0 Then
                    SumFakturensumme = CDec(AfRow!AfPaketpreis)
                    SumRabattsumme = 0
                Else
                    ' Die Endsumme der Faktura holen
                    AbSUMSelect(AfRow!AfAuftrNr, AfRow)
                End If

                Dim neueRow As DataRow
                neueRow = ÜbergabeTabelle.NewRow

                With neueRow
                    !Auftr = AfRow!AfAuftrNr                     ' Auftragsnummer
                    !KundenNr = AfRow!AfAdKeyNr
                    !Name = KundenName

                    With AfRow
                        ' Dates that are not after 30.12.1899 leave LiefDat and FaktDat empty.
                        ' Numbers of zero or less leave LiefNr and FaktNr empty.
                        If !AfLieferDatum > DateValue("30.12.1899") Then neueRow!LiefDat = Format(!AfLieferDatum, "dd.MM.yy")
                        If !AfLieferschNr > 0 Then neueRow!LiefNr = !AfLieferschNr
                        If !AfFakturenDatum > DateValue("30.12.1899") Then neueRow!FaktDat = Format(!AfFakturenDatum, "dd.MM.yy")
                        If !AfRechNr > 0 Then neueRow!FaktNr = !AfRechNr
                    End With

                    ' AfAbAnzEcht is shown with two digits, so 7 becomes "07". A null value
                    ' becomes "00".
                    If IsDBNull(AfRow!AfAbAnzEcht) Then
                        !Pos = "00"
                    Else
                        !Pos = Format(AfRow!AfAbAnzEcht, "00")
                    End If

                    ' Net is the total minus the discount, and FaktMwst is 20 percent of net. For
                    ' example, a total of 180.00 with a discount of 30.00 gives a net of 150.00
                    ' and 30.00 in FaktMwst.
                    FaktNetto = (SumFakturensumme - SumRabattsumme)
                    !FaktNetto = FaktNetto
                    FaktMwst = ((FaktNetto * 20) / 100)
                    !FaktMwst = FaktMwst
                    !StoAuftrNrEz = AfRow!AfStornoAuftrNr

                End With

                ÜbergabeTabelle.Rows.Add(neueRow)

                progBar.PerformStep()
                ' DoEvents after each row lets the label and the progress bar repaint during a
                ' long run.
                System.Windows.Forms.Application.DoEvents()
            Next

        Catch ex As Exception
            ' On any error the rows already added are removed. The button handlers then see an
            ' empty table and show the "no records" message instead of printing a partial list.
            err.ProgrammName = "frmFakturenListe, in TabelleFüllen"
            err.VbStandardFehler(ex)
            ÜbergabeTabelle.Rows.Clear()
        Finally
            cmdOk.Enabled = True
            Designer.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Fills SumFakturensumme and SumRabattsumme for one order of the current VerarbVariante. The
    ''' caller reads both fields, so this method has no return value.
    ''' </summary>
    Private Sub AbSUMSelect(ByVal SelectAuftrNr As Integer, ByVal AfRow As DataRow)

        ' Each line amount, price times delivered quantity, is cut to cents after adding 0.005, so
        ' it is rounded half up. For example, 2 × 1.234 = 2.468, plus 0.005 is 2.473, times 100 is
        ' 247.3, Int gives 247, and the line counts as 2.47. The rounded lines are then summed.
        Try
            ' Read FakturenSumme
            AbSumData = AbSumCon.abfrageAusführen("SELECT  SUM(Int(((AbArtikelPreis * AbLieferArtikelMenge) + 0.005) * 100) / 100) As FakturenSumme " & _
                                           "FROM  AbDaten  " & _
                                           "WHERE AbAuftrNr = " & SelectAuftrNr & " AND AbBelegArtCode = " & VerarbVariante)

            ' SUM returns null when the order has no matching lines, and that case is stored as
            ' zero.
            With AbSumData.Rows(0)
                If IsDBNull(.Item("Fakturensumme")) Then
                    SumFakturensumme = 0
                Else
                    SumFakturensumme = .Item("Fakturensumme")
                End If
            End With

            ' Are there Rabatts ?
            If AfRow!AfRabatt = 0 Then
                ' No discounts
                SumRabattsumme = 0
            Else
                ' Get Rabattsumme
                AbSumData = AbSumCon.abfrageAusführen("SELECT  SUM(Int((((Int(((AbArtikelPreis * AbLieferArtikelMenge) + 0.005) * 100) / 100) * AfRabatt / 100) + 0.005) * 100) / 100) as RabattSumme" & _
                                                      " FROM  AbDaten INNER JOIN AfDaten ON (AbDaten.AbAuftrNr = AfDaten.AfAuftrNr) AND (AbDaten.AbBelegartCode = AfDaten.AfBelegartCode)" & _
                                                      " WHERE AbAuftrNr = " & SelectAuftrNr & " AND AbBelegArtCode = " & VerarbVariante & " AND AbRabattKz = 'R'")
                ' The discount counts only lines marked AbRabattKz = 'R'. The join to AfDaten
                ' supplies the order's AfRabatt percentage. Each rounded line amount is multiplied
                ' by that percentage and rounded to cents again. With a 2.47 line and a 10 percent
                ' discount, 0.247 plus 0.005 is 0.252, times 100 is 25.2, and Int gives 25, so the
                ' discount is 0.25.
                With AbSumData.Rows(0)
                    If IsDBNull(.Item("RabattSumme")) Then
                        SumRabattsumme = 0
                    Else
                        SumRabattsumme = .Item("RabattSumme")
                    End If
                End With
            End If

        Catch ex As Exception
            err.ProgrammName = "frmFakturenListe, in AbSUMSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the last order number of the year that the month label names. It also leaves the
    ''' invoices of that year in AfData.
    ''' </summary>
    Private Sub AfSelect()

        Try
            ' Datum und Datum vorher setzen
            If Not IsDate(lblLtztSoftwMMJJJJ.Text) Then
                ' When the label holds no date, for example "nicht vorhanden", the range covers
                ' 30.12.1899 to 31.12.2099, so every invoice date in between is read.
                AuswVonDatum = DateValue("30.12.1899")
                AuswBisDatum = DateValue("31.12.2099")
            Else
                ' Otherwise the range is 1 January to 31 December of the label's year.
                AuswVonDatum = CDate("01.01." & DatePart("yyyy", lblLtztSoftwMMJJJJ.Text))
                AuswBisDatum = CDate("31.12." & DatePart("yyyy", lblLtztSoftwMMJJJJ.Text))
            End If

            ' Because of the sort by invoice date and then order number, the last row is the
            ' newest invoice, with the highest order number on that day.
            AfData = AfCon.abfrageAusführen("SELECT * FROM AfDaten" & _
                                            " WHERE AfFakturenDatum BETWEEN datevalue('" & AuswVonDatum & "') AND datevalue('" & AuswBisDatum & "')" & _
                                            " AND AfBelegArtCode = " & VerarbVariante & _
                                            " ORDER BY AfFakturendatum, AfAuftrNr")
            ' Letzte Faktura lesen
            With AfData
                If .Rows.Count > 0 Then
                    Dim AfRow As DataRow = AfData.Rows(AfData.Rows.Count - 1)
                    LetzteAfAuftrNr = AfRow!AfAuftrNr
                    lblLetzteAfAuftrNr.Text = LetzteAfAuftrNr
                Else
                    ' With no invoices in the range, the last order number is shown and stored as
                    ' zero.
                    lblLetzteAfAuftrNr.Text = 0
                    LetzteAfAuftrNr = 0
                End If
            End With

        Catch ex As Exception
            err.ProgrammName = "frmFakturenListe, in AfSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows four totals for one year of the current VerarbVariante in a message box. Despite the
    ''' variable names, each value is a SUM, not an average.
    ''' </summary>
    Private Sub FakturaStatistik()
        Try

            Dim JahresWert As Object
            Dim Jahr As Integer
            Dim FakturaDurchschnitt As Decimal
            Dim PaketpreisDurchschnitt As Decimal
            Dim FakturaNichtVergeben As Decimal
            Dim PaketpreisNichtVergeben As Decimal

            ' The year entry defaults to Info.Buchungsjahr. A cancelled box returns an empty
            ' string, which fails TryParse and ends the method quietly, as any non-number does.
            JahresWert = InputBox("Jahr eingeben:", "Statistik-JJJJ", Info.Buchungsjahr)
            If Not Integer.TryParse(CStr(JahresWert), Jahr) Then Exit Sub
            ' The parsed integer replaces the raw input, so only digits are placed into the SQL
            ' text below.
            JahresWert = Jahr

            ' The faktura-total
            AbSumData = AbSumCon.abfrageAusführen("SELECT  SUM(Int(((AbArtikelPreis * AbLieferArtikelMenge) + 0.005) * 100) / 100) As FakturenSumme " & _
                                           " FROM  AbDaten INNER JOIN AfDaten ON (AbDaten.AbAuftrNr = AfDaten.AfAuftrNr) AND (AbDaten.AbBelegartCode = AfDaten.AfBelegartCode)" & _
                                           " WHERE datepart('yyyy', AfFakturenDatum) = " & JahresWert & _
                                           " AND AbBelegArtCode = " & VerarbVariante & _
                                           " AND AfPaketpreis = 0")
            ' The first total covers item-priced orders, those with AfPaketpreis = 0, that were
            ' invoiced in the year. It uses the same cent rounding per line as AbSUMSelect but no
            ' discount.
            With AbSumData.Rows(0)
                If IsDBNull(.Item("Fakturensumme")) Then
                    FakturaDurchschnitt = 0
                Else
                    FakturaDurchschnitt = .Item("Fakturensumme")
                End If
            End With

            ' Total Paketpreise
            AbSumData = AbSumCon.abfrageAusführen("SELECT  SUM(AfPaketpreis) As FakturenSumme " & _
                                           " FROM  AfDaten " & _
                                           " WHERE datepart('yyyy', AfFakturenDatum) = " & JahresWert & _
                                           " AND AfBelegArtCode = " & VerarbVariante & _
                                           " AND AfPaketpreis <> 0")
            ' The second total is the package prices of orders invoiced in the year that have a
            ' nonzero AfPaketpreis.
            With AbSumData.Rows(0)
                If IsDBNull(.Item("Fakturensumme")) Then
                    PaketpreisDurchschnitt = 0
                Else
                    PaketpreisDurchschnitt = .Item("Fakturensumme")
                End If
            End With

            ' The Faktura-total of deposit
            AbSumData = AbSumCon.abfrageAusführen("SELECT  SUM(Int(((AbArtikelPreis * AbLieferArtikelMenge) + 0.005) * 100) / 100) As FakturenSumme " & _
                                           " FROM  AbDaten INNER JOIN AfDaten ON (AbDaten.AbAuftrNr = AfDaten.AfAuftrNr) AND (AbDaten.AbBelegartCode = AfDaten.AfBelegartCode)" & _
                                           " WHERE AfFakturendatum <= DateValue('01.01.1900') AND AbBelegArtCode = " & VerarbVariante & _
                                           " AND AfPaketpreis = 0")
            ' The "not invoiced" totals take orders whose invoice date is not after 01.01.1900,
            ' with no year filter. The same amounts therefore appear whatever year is entered.
            With AbSumData.Rows(0)
                If IsDBNull(.Item("Fakturensumme")) Then
                    FakturaNichtVergeben = 0
                Else
                    FakturaNichtVergeben = .Item("Fakturensumme")
                End If
            End With

            ' Total Paketpreise
            AbSumData = AbSumCon.abfrageAusführen("SELECT  SUM(AfPaketpreis) As FakturenSumme " & _
                                           " FROM  AfDaten " & _
                                           " WHERE AfFakturendatum  <= DateValue('01.01.1900') AND AfBelegArtCode = " & VerarbVariante & _
                                           " AND AfPaketpreis <> 0")
            With AbSumData.Rows(0)
                If IsDBNull(.Item("Fakturensumme")) Then
                    PaketpreisNichtVergeben = 0
                Else
                    PaketpreisNichtVergeben = .Item("Fakturensumme")
                End If
            End With

            ' The overall total is the plain sum of all four values.
            MsgBox("Jahr " & JahresWert & vbNewLine & vbNewLine & _
                   "fakturierte Aufträge (keine Paketpreise): " & Format(FakturaDurchschnitt, "#,##0.00") & vbNewLine & _
                   "fakturierte Aufträge (Paketpreise): " & Format(PaketpreisDurchschnitt, "#,##0.00") & vbNewLine & _
                   "nicht fakturierte Aufträge (keine Paketpreise): " & Format(FakturaNichtVergeben, "#,##0.00") & vbNewLine & _
                   "nicht fakturierte Aufträge (Paketpreise): " & Format(PaketpreisNichtVergeben, "#,##0.00") & vbNewLine & vbNewLine & _
                   "Gesamtsumme: " & Format(FakturaDurchschnitt + PaketpreisDurchschnitt + FakturaNichtVergeben + PaketpreisNichtVergeben, "#,##0.00"), MsgBoxStyle.OkOnly, "Jahresergebnis (netto ohne Mwst)")

        Catch ex As Exception
            err.ProgrammName = "frmFakturenListe, in FakturaStatistik"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Compares two yearly sums over a fixed list of article numbers. Outgoing invoices use the
    ''' current VerarbVariante and the year of AfFakturenDatum. Incoming invoices use variant 2 and
    ''' the year of AfLieferDatum.
    ''' </summary>
    Private Sub PelsaviaStatistik()
        Try

            Dim ErgebnisWort As String
            Dim Ausgangsfakturen As Decimal
            Dim Eingangsfakturen As Decimal
            Dim Fakturenergebnis As Decimal
            Dim JahresWert As Object
            Dim Jahr As Integer
            Dim MerkVerarbVariante As Integer

            JahresWert = InputBox("Jahr eingeben", "Statistik-JJJJ", Info.Buchungsjahr)
            If Not Integer.TryParse(CStr(JahresWert), Jahr) Then Exit Sub
            JahresWert = Jahr

            ' Each matching line is rounded to cents as in AbSUMSelect before it is summed. Lines
            ' with any other article number are not counted.
            AbSumData = AbSumCon.abfrageAusführen("SELECT  SUM(Int(((AbArtikelPreis * AbLieferArtikelMenge) + 0.005) * 100) / 100) As FakturenSumme" & _
                                           " FROM  AbDaten INNER JOIN AfDaten ON (AbDaten.AbAuftrNr = AfDaten.AfAuftrNr) AND (AbDaten.AbBelegartCode = AfDaten.AfBelegartCode)" & _
                                           " WHERE datepart('yyyy', AfFakturenDatum) = " & JahresWert & _
                                           " AND AbBelegArtCode = " & VerarbVariante & _
                                           " AND (AbArtikelNr  = 'MIETVERLAS'" & _
                                           " OR AbArtikelNr = 'MIETVERST'" & _
                                           " OR AbArtikelNr = 'ZSENDL'" & _
                                           " OR AbArtikelNr = 'ZSENDL1+1'" & _
                                           " OR AbArtikelNr = 'ZSENDL3+1'" & _
                                           " OR AbArtikelNr = 'ZSLAS'" & _
                                           " OR AbArtikelNr = 'ZSLAS1+1'" & _
                                           " OR AbArtikelNr = 'ZSLAS3+1'" & _
                                           " OR AbArtikelNr = 'CLEANFORM'" & _
                                           " OR AbArtikelNr = 'CLEANFORM2')")
            With AbSumData.Rows(0)
                If IsDBNull(.Item("Fakturensumme")) Then
                    Ausgangsfakturen = 0
                Else
                    Ausgangsfakturen = .Item("Fakturensumme")
                End If
            End With

            ' The query text reads the shared VerarbVariante field, so the field is set to 2 for
            ' the incoming query. The old value is saved here so the form keeps its variant
            ' afterwards.
            MerkVerarbVariante = VerarbVariante
            VerarbVariante = 2

            ' This query selects the year by delivery date, not invoice date, and sums a
            ' differently named column.
            AbSumData = AbSumCon.abfrageAusführen("SELECT  SUM(Int(((AbArtikelPreis * AbLieferArtikelMenge) + 0.005) * 100) / 100) As EingangsFakturenSumme" & _
                                           " FROM  AbDaten INNER JOIN AfDaten ON (AbDaten.AbAuftrNr = AfDaten.AfAuftrNr) AND (AbDaten.AbBelegartCode = AfDaten.AfBelegartCode)" & _
                                           " WHERE datepart('yyyy', AfLieferDatum) = " & JahresWert & _
                                           " AND AbBelegArtCode = " & VerarbVariante & _
                                           " AND (AbArtikelNr  = 'MIETVERLAS'" & _
                                           " OR AbArtikelNr = 'MIETVERST'" & _
                                           " OR AbArtikelNr = 'ZSENDL'" & _
                                           " OR AbArtikelNr = 'ZSENDL1+1'" & _
                                           " OR AbArtikelNr = 'ZSENDL3+1'" & _
                                           " OR AbArtikelNr = 'ZSLAS'" & _
                                           " OR AbArtikelNr = 'ZSLAS1+1'" & _
                                           " OR AbArtikelNr = 'ZSLAS3+1'" & _
                                           " OR AbArtikelNr = 'CLEANFORM'" & _
                                           " OR AbArtikelNr = 'CLEANFORM2')")
            With AbSumData.Rows(0)
                If IsDBNull(.Item("EingangsFakturenSumme")) Then
                    Eingangsfakturen = 0
                Else
                    Eingangsfakturen = .Item("EingangsFakturenSumme")
                End If
            End With

            ' Restores the saved variant, so the later list and statistic queries use it again.
            VerarbVariante = MerkVerarbVariante

            Fakturenergebnis = Ausgangsfakturen - Eingangsfakturen

            ' Only a positive difference is labelled Gewinn. Zero is labelled Verlust. For
            ' example, 1,000.00 out and 1,200.00 in gives Verlust: -200.00.
            If Fakturenergebnis > 0 Then
                ErgebnisWort = "Gewinn:"
            Else
                ErgebnisWort = "Verlust:"
            End If

            MsgBox("Jahr " & JahresWert & ":   " & vbNewLine & vbNewLine & _
                   "Ausgangsfakturen: " & Format(Ausgangsfakturen, "#,##0.00") & vbNewLine & _
                   "Eingangsfakturen: " & Format(Eingangsfakturen, "#,##0.00") & vbNewLine & vbNewLine & _
                   ErgebnisWort & " " & Format(Fakturenergebnis, "#,##0.00"), MsgBoxStyle.OkOnly, "Jahresergebnis")


        Catch ex As Exception
            err.ProgrammName = "frmFakturenListe, in PelsaviaStatistik"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Runs the same checks and data preparation as cmdOk_Click, then opens the List &amp; Label
    ''' designer on the Fakturenliste project instead of printing.
    ''' </summary>
    Private Sub Designer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Designer.Click

        Try
            lblProgress.Text = "Beginne Verarbeitung..."
            System.Windows.Forms.Application.DoEvents()

            ' Von-Datumsüberprüfung
            If Not IsDate("01." & inpVonMMJJJJ.Text) Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Im Feld ""von Monat"" wurde kein gültiges Datum eingegeben.", ToolTipIcon.Error)
                lblProgress.Text = "Verarbeitung mit Fehler abgebrochen..."
                System.Windows.Forms.Application.DoEvents()
                Exit Sub
            End If

            ' Bis-Datumsüberprüfung
            If Not IsDate("01." & inpBisMMJJJJ.Text) Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Im Feld ""bis Monat"" wurde kein gültiges Datum eingegeben.", ToolTipIcon.Error)
                lblProgress.Text = "Verarbeitung mit Fehler abgebrochen..."
                System.Windows.Forms.Application.DoEvents()
                Exit Sub
            End If

            ' The start of the range comes from converting the month text. The end is the to-month
            ' passed through funktionen.dhLastDayinMonth.
            AuswVonDatum = inpVonMMJJJJ.Text
            AuswBisDatum = inpBisMMJJJJ.Text
            AuswBisDatum = funktionen.dhLastDayinMonth(AuswBisDatum)

            ' Von bis Datümlervergleich
            If AuswBisDatum < AuswVonDatum Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Bis-Datum darf nicht kleiner Von-Datum sein.", ToolTipIcon.Error)
                inpVonMMJJJJ.Focus()
                lblProgress.Text = "Verarbeitung mit Fehler abgebrochen..."
                System.Windows.Forms.Application.DoEvents()
                Exit Sub
            End If

            ' AfData is replaced with the invoices in the chosen range. BuildTabelle reads it from
            ' there.
            AfData = AfCon.abfrageAusführen("SELECT * FROM AfDaten" & _
                                            " WHERE AfBelegArtCode =" & VerarbVariante & " AND AfFakturenDatum BETWEEN datevalue('" & AuswVonDatum & "') AND datevalue('" & AuswBisDatum & "')" & _
                                            " ORDER BY AfFakturendatum, AfAuftrNr")

            BuildTabelle()

            ' DataProvider
            If ÜbergabeTabelle.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                Exit Sub
            Else
                Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")
            End If

            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Fakturenliste.lst"

            ' 3: Aktiviert öffnen Dialog
            Info.ListLabel.AutoShowSelectFile = False

            Try
                ' An ObjectDisposedException from Design is caught and ignored, so it leaves the
                ' method silently.
                Info.ListLabel.Design()
            Catch ex As ObjectDisposedException
            End Try


        Catch ex As ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbNewLine + "This information was generated by a List & Label custom exception.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub

    ''' <summary>
    ''' Checks the range, builds the list table and binds it like Designer_Click. It then sets
    ''' normal print output without the List &amp; Label print options and opens hvwPrintDialog to
    ''' run the print.
    ''' </summary>
    Private Sub cmdOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOk.Click

        Try
            lblProgress.Text = "Beginne Verarbeitung..."
            System.Windows.Forms.Application.DoEvents()

            ' Von-Datumsüberprüfung
            If Not IsDate("01." & inpVonMMJJJJ.Text) Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Im Feld ""von Monat"" wurde kein gültiges Datum eingegeben.", ToolTipIcon.Error)
                lblProgress.Text = "Verarbeitung mit Fehler abgebrochen..."
                System.Windows.Forms.Application.DoEvents()
                Exit Sub
            End If

            ' Bis-Datumsüberprüfung
            If Not IsDate("01." & inpBisMMJJJJ.Text) Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Im Feld ""bis Monat"" wurde kein gültiges Datum eingegeben.", ToolTipIcon.Error)
                lblProgress.Text = "Verarbeitung mit Fehler abgebrochen..."
                System.Windows.Forms.Application.DoEvents()
                Exit Sub
            End If

            ' Same range handling as in Designer_Click: the from-month is converted and the
            ' to-month goes through funktionen.dhLastDayinMonth.
            AuswVonDatum = inpVonMMJJJJ.Text
            AuswBisDatum = inpBisMMJJJJ.Text
            AuswBisDatum = funktionen.dhLastDayinMonth(AuswBisDatum)

            ' Von bis Datümlervergleich
            If AuswBisDatum < AuswVonDatum Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Bis-Datum darf nicht kleiner Von-Datum sein.", ToolTipIcon.Error)
                inpVonMMJJJJ.Focus()
                lblProgress.Text = "Verarbeitung mit Fehler abgebrochen..."
                System.Windows.Forms.Application.DoEvents()
                Exit Sub
            End If

            AfData = AfCon.abfrageAusführen("SELECT * FROM AfDaten" & _
                                            " WHERE AfBelegArtCode =" & VerarbVariante & " AND AfFakturenDatum BETWEEN datevalue('" & AuswVonDatum & "') AND datevalue('" & AuswBisDatum & "')" & _
                                            " ORDER BY AfFakturendatum, AfAuftrNr")

            BuildTabelle()

            ' DataProvider
            If ÜbergabeTabelle.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                Exit Sub
            Else
                Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")
            End If

            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Fakturenliste.lst"

            ' 3: Aktiviert öffnen Dialog
            Info.ListLabel.AutoShowSelectFile = False
            ' Print mode Normal is set, and the List & Label options dialog is turned off, so the
            ' printer is chosen in the hvwPrintDialog that follows.
            Info.ListLabel.AutoDestination = LlPrintMode.Normal
            lblProgress.Text = "Druckerauswahl..."

            Info.ListLabel.AutoShowPrintOptions = False

            progBar.PerformStep()

            lblProgress.Text = "Starte Druckvorgang..."

            ' The dialog gets Info, which holds the ListLabel instance configured above. It is
            ' shown modally and disposed once it closes.
            hvwPrinter = New hvwPrintDialog
            hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
            hvwPrinter.ShowDialog()
            hvwPrinter.Dispose()

            ' Progressbar auf 100%
            progBar.PerformStep()

            lblProgress.Text = "Verarbeitung erfolgreich durchgeführt!"

        Catch ex As Exception

            ' Any error during the checks, the data build or printing ends here. The status text
            ' shows that the run stopped.
            lblProgress.Text = "Verarbeitung vorzeitig abgebrochen..."
            err.ProgrammName = "frmFakturenListe, in Druck_Starten"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click

    End Sub

    Private Sub Label5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label5.Click

    End Sub
End Class
