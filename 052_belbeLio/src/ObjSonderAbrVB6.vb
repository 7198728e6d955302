''' <summary>
''' Computes a per-BeNr settlement for one object in the in-memory table WrkSOKalk and writes the
''' results into Vorschreibungen. init must run first, because every query reads Info, ObjNr,
''' ObjMonStatus and the posten/key numbers it stores. Form_Load builds the table, then
''' BESchlSummeHolen adds one row per BeNr with its key amount and fills the divisor ObjPoSchlSumme.
''' VOPostenSummeHolen adds prepayments from the AkontoPosten within the period HAuswPeriodeVon to
''' HAuswPeriodeBis. ViewBoxKalkulation then sets WrkSOVorBetr, which InVoÜbernehmen_Click writes as
''' new periods.
''' </summary>
Public Class ObjSonderAbrVB6


#Region "lokale Variable"
    ''' <summary>
    ''' Start and end of the evaluation period; Datumcheck moves the end to the last day of its
    ''' month.
    ''' </summary>
    Dim HAuswPeriodeVon As Date
    Dim HAuswPeriodeBis As Date
    ''' <summary>
    ''' Amount shared out by key; while it is 0, VOPostenSummeHolen leaves WrkSOAnteilBetr
    ''' unchanged.
    ''' </summary>
    Dim SORechnungsbetrag As Decimal
    ''' <summary>
    ''' Total of all prepayments counted by VOPostenSummeHolen; it is reset to 0 at the start of
    ''' each run.
    ''' </summary>
    Dim AkoSumme As Decimal
    Dim xItem As ListViewItem
    Dim errorflag As Boolean
    Dim Info As hvwZwInfo.hvwZwInfo
    Dim funktionen As New quariRa.quariRa
    ''' <summary>
    ''' Work table with one row per ObjNr/BeNr pair, enforced by its composite primary key.
    ''' </summary>
    Dim WrkSOKalk As DataTable
    Dim AkontoPosten As Integer
    ''' <summary>
    ''' Divisor for the per-BeNr share; it stays 0 when no key amounts are valid on ObjMonStatus.
    ''' </summary>
    Dim ObjPoSchlSumme As Decimal
    Dim ObjMonStatus As Date
    Dim ObjNr As Integer
    Dim HzNachvJahresPosten As Integer
    Dim HzJahresSchlPosition As Integer
    ''' <summary>
    ''' Set by Datumcheck; True makes VOPostenSummeHolen stop before changing any totals.
    ''' </summary>
    Dim datumAbbruch As Boolean
#End Region 'lokale Variablen

#Region "init -> Form_Load, cmbSOPosten_Validate, cmbSOPosten_LostFocus"

    Public Sub init(ByVal nf As hvwZwInfo.hvwZwInfo, objDatenZeile As DataRow, hzJahresPoNr As Integer, hzJahresPoSchluesselPos As Integer)
        Info = nf
        ObjMonStatus = objDatenZeile("ObjHvStatusDatum")
        ObjNr = objDatenZeile("ObjNummer")
        HzNachvJahresPosten = hzJahresPoNr
        HzJahresSchlPosition = hzJahresPoSchluesselPos
    End Sub


    ''' <summary>
    ''' The order matters: the table must exist before BESchlSummeHolen adds rows, and that method
    ''' calls SetObjPoSchluesselSumme before loading the rows.
    ''' </summary>
    Private Sub Form_Load()
        ' Bei neuer Kalkulation --------------------------------------------
        ' SOKalkWorktab mit Schlüsselbeträgen von BeSchlDaten füllen

        WorkTableErstellen()
        ComboboxBefuellen()
        BESchlSummeHolen()

    End Sub

    Private Sub CancelButton_Click()
    End Sub

    Private Sub Kalkulation_Click()
        ViewBoxKalkulation()
    End Sub

#End Region 'Proceduren

#Region "ViewBoxKalkulation"
    ''' <summary>
    ''' Gives each BeNr its share minus what was prepaid. For example, a share of 250 with a
    ''' prepayment of 300 gives -50.
    ''' </summary>
    Private Sub ViewBoxKalkulation()

        Dim dataRow As DataRow

        For Each dataRow In WrkSOKalk.Rows
            dataRow("WrkSOVorBetr") = dataRow("WrkSOAnteilBetr") - dataRow("WrkSOAkonto")
        Next

    End Sub
#End Region

#Region "InVoÜbernehmen_Click"
    ''' <summary>
    ''' Writes one new period per work-table row, from ObjMonStatus to 31.12.2099, with that row's
    ''' WrkSOVorBetr. Save and close happen only when the update object reports no error text.
    ''' </summary>
    Private Sub InVoÜbernehmen_Click()
        Try
            Dim TEMPERSTAPERIODEVON, TEMPLETZTAPERIODEBIS As Date
            Dim DataRow As DataRow
            Dim countPos As Integer

            TEMPERSTAPERIODEVON = ObjMonStatus
            TEMPLETZTAPERIODEBIS = funktionen.dhLastDayinMonth(ObjMonStatus)

            ' With an empty work table, 100/0 gives infinity, and CInt then throws an overflow
            ' that the Catch below reports.
            countPos = CInt(100 / WrkSOKalk.Rows.Count)

            Dim hvwAkt As New quariRa.hvwVoAktualisieren(Info, True, False, False)

            For Each DataRow In WrkSOKalk.Rows
                Dim T_SOKalkAnteilBetr As Decimal = DataRow("WrkSOVorBetr")
                hvwAkt.NeueVoPeriode(ObjMonStatus, CDate("31.12.2099"), T_SOKalkAnteilBetr, ObjNr, DataRow("WrkSOBeNr"), HzNachvJahresPosten, 24, -1, Date.MinValue, Date.MinValue, 0, 0, 0, Date.MinValue)
            Next DataRow

            ' On error the method returns before SaveAndCloseDb, so no collected period is saved.
            If hvwAkt.ErrorString.Length > 0 Then
                MsgBox("Während der Verarbeitung ist ein Fehler aufgetreten: " & hvwAkt.ErrorString)
                Exit Sub
            End If
            Dim infoText As String = "Obj: " & ObjNr.ToString & " / Po: " & HzNachvJahresPosten.ToString & "(H/24)"
            ' KalkStarten is the shared flag from mdlObjStammPublic; infoText labels the write
            ' with object and posten number.
            Call hvwAkt.SaveAndCloseDb(KalkStarten, infoText, 24, "", Nothing)
            Threading.Thread.Sleep(250)
            hvwAkt = Nothing
            MsgBox("Alle Daten in die Vorschreibung übernommen", MsgBoxStyle.Information, "Erfolg")

        Catch ex As Exception
            MsgBox("Während der Verarbeitung ist ein Fehler aufgetreten: " & ex.Message, MsgBoxStyle.Exclamation, "Fehler")
        End Try

    End Sub

#End Region 'Proceduren

#Region "cmbSOPosten"

    Private Sub cmbSOPosten_Change()
    End Sub

    Private Sub cmbSOPosten_Click()
    End Sub

    Private Sub cmbSOPosten_LostFocus()
    End Sub

    Private Sub cmbSOPosten_Validate(ByVal Cancel As Boolean)

        VOPostenSummeHolen()

    End Sub

#Region "ComboBoxBefüllen"

    ''' <summary>
    ''' Reads the object's postens that are valid on ObjMonStatus and have a non-empty description,
    ''' ordered by placement number.
    ''' </summary>
    Private Sub ComboboxBefuellen()
        Dim tmpData As DataTable
        Dim tmpRow As DataRow
        Try
            Using tmpDBCon As New hvwDBCon.hvwDBConNET()
                tmpDBCon.pfad = Info.HvDbPfadMand
                tmpData = tmpDBCon.abfrageAusführen("SELECT  ObjPoNr, PoBezeichnung " &
                    " FROM AllgPostenDaten " &
                    "INNER JOIN ObjEntgPoDaten ON [AllgPostenDaten].[PoNr] = [ObjEntgPoDaten].[ObjPoNr] " &
                    " WHERE ObjEntgPoDaten.ObjPoObjNr = " & ObjNr & " AND AllgPostenDaten.[PoBezeichnung] <> ''  AND DateValue('" & ObjMonStatus & "') " &
                    " BETWEEN ObjPoAbdatum and ObjPoBisdatum ORDER BY ObjPoPlazierungNr")

                ' A missing result is turned into an exception, so the Catch below shows it as a
                ' message.
                If tmpData Is Nothing Then
                    Throw New Exception("Fehler beim Laden der Daten: " & vbCrLf & _
                                        "Von der Posten-Tabelle wurde 'NOTHING' zurückgegeben !")
                End If

                For Each tmpRow In tmpData.Rows
                    If tmpRow("ObjPoNr") <> HzNachvJahresPosten Then
                    End If
                Next tmpRow
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Fehler")
        End Try
    End Sub

#End Region 'Proceduren

#End Region 'control cmbSoposten

    Private Sub inpSORechnungsbetrag_Leave()
        RechnungsBetragChanged()
    End Sub

    ''' <summary>
    ''' Recalculates prepayments only once a prepayment posten has been set, so a value of 0 means
    ''' nothing happens yet.
    ''' </summary>
    Private Sub RechnungsBetragChanged()
        If AkontoPosten <> 0 Then
            VOPostenSummeHolen()
        End If
    End Sub

#Region "lstvBepraten"

    Private Sub lstvBeDatenbefüllen()

    End Sub

#End Region 'lstvBepraten

#Region "VOPostenSummeHolen"

    ''' <summary>
    ''' Counts each prescription's monthly amount for the months it overlaps the period and adds the
    ''' result to WrkSOAkonto of its BeNr.
    ''' </summary>
    Private Sub VOPostenSummeHolen()
        Datumcheck()
        If datumAbbruch Then Exit Sub
        AkoSumme = 0
        SOKalkWorktabVorloeschen()

        Dim TEMPVONRDE As DataTable
        Dim VOAbDatum, VOBisDatum, dat1, dat2 As Date
        Dim anzmonate As Integer
        Dim rows() As DataRow
        Dim rowcount As Integer
        Using tmpDBCon As New hvwDBCon.hvwDBConNET()

            tmpDBCon.pfad = Info.HvDbPfadMand
            TEMPVONRDE = tmpDBCon.abfrageAusführen("SELECT *  FROM Vorschreibungen" &
                " WHERE VoPoObjNr = " & ObjNr & " AND VoPoNr = " & AkontoPosten &
                " ORDER BY VoPoObjNr, VoPoBeNr; ")

            ' No prescription for this posten ends the run with a message; AkoSumme is then
            ' already 0.
            If TEMPVONRDE Is Nothing OrElse TEMPVONRDE.Rows.Count = 0 Then
                MsgBox("Zu diesem Posten ist bisher keine Vorschreibung vorhanden ! Bitte wählen Sie einen anderen Posten aus dem Drop-Down-Feld aus.", MsgBoxStyle.Exclamation, "keine VO")
                Exit Sub
            End If

            Dim tmpRow As DataRow

            For Each tmpRow In TEMPVONRDE.Rows

                ' Clips the start to the period start; a prescription ending before the period is
                ' skipped.
                If tmpRow("VoPoAbDatum") < HAuswPeriodeVon Then
                    dat1 = HAuswPeriodeVon
                Else
                    dat1 = tmpRow("VoPoAbDatum")
                End If

                If tmpRow("VoPoBisDatum") < HAuswPeriodeVon Then
                    GoTo SchnellWeiter
                Else
                    dat2 = tmpRow("VoPoBisDatum")
                    ' Clips the end to the period end, which Datumcheck has already moved to a
                    ' month end.
                    If dat2 > HAuswPeriodeBis Then dat2 = HAuswPeriodeBis
                End If

                ' DateDiff counts month boundaries, so 15.03 to 31.05 gives 2, plus 1 makes 3
                ' months, and an amount of 100 then adds 300.
                anzmonate = DateDiff("m", CDate(dat1), CDate(dat2)) + 1

                ' Zero or fewer months means the clipped start lies after the clipped end, so the
                ' row adds nothing.
                If anzmonate <= 0 Then GoTo SchnellWeiter

                ' Looks up the work row for this object and BeNr; the key allows at most one
                ' match.
                rows = WrkSOKalk.Select("WrkSOObjNr = " & tmpRow("VoPoObjNr") & " AND WrkSOBeNr = " & tmpRow("VoPoBeNr"))

                ' A BeNr with a prescription but no key amount gets a new row with key 0, so its
                ' share stays 0.
                If rows.Length = 0 Then
                    Dim nRow As DataRow
                    nRow = WrkSOKalk.NewRow()
                    With nRow
                        .Item("WrkSOObjNr") = ObjNr
                        .Item("WrkSOBeNr") = tmpRow("VoPoBeNr")
                        .Item("WrkSOSchl") = 0
                        .Item("WrkSOAkonto") = tmpRow("VoPoBetrag") * anzmonate
                        .Item("WrkSOVorBetr") = 0
                        .Item("WrkSOAnteilBetr") = 0
                    End With
                    WrkSOKalk.Rows.Add(nRow)
                    AkoSumme += tmpRow("VoPoBetrag") * anzmonate
                Else
                    rows(0).Item("WrkSOAkonto") += tmpRow("VoPoBetrag") * anzmonate
                    AkoSumme += tmpRow("VoPoBetrag") * anzmonate
                    If Not SORechnungsbetrag = 0 Then
                        ' The share is proportional to the key amount: 1000 / 200 * 50 = 250. It
                        ' needs ObjPoSchlSumme to be nonzero.
                        rows(0).Item("WrkSOAnteilBetr") = (SORechnungsbetrag / ObjPoSchlSumme) * rows(0).Item("WrkSOSchl")
                    End If
                End If
' The jump target sits at the end of the loop body, so GoTo SchnellWeiter skips to the next
' prescription.
SchnellWeiter:
            Next tmpRow


        End Using
    End Sub

#End Region 'VOPostenSummeHolen

#Region "ObjPosSchluesselSumme ermitteln"
    ''' <summary>
    ''' Adds up all key amounts for the object and key position that are valid on ObjMonStatus. A
    ''' NULL sum from no matching rows leaves it at 0.
    ''' </summary>
    Private Sub SetObjPoSchluesselSumme()
        ObjPoSchlSumme = 0

        Try
            Using tmpDBCon As New hvwDBCon.hvwDBConNET
                Dim myData As DataTable
                tmpDBCon.pfad = Info.HvDbPfadMand

                myData = tmpDBCon.abfrageAusführen("SELECT SUM(BeSchlBetrag) as SumBeSchlSumme FROM BeSchlDaten WHERE " _
                    & " BeSchlObjNr = " & ObjNr & " AND BeSchlSchlPos = " & HzJahresSchlPosition & " AND DateValue('" & ObjMonStatus & "') BETWEEN BeSchlAbdatum and BeSchlBisdatum")

                If Not myData Is Nothing AndAlso myData.Rows.Count > 0 Then
                    If Not myData.Rows(0).IsNull("SumBeSchlSumme") Then
                        ObjPoSchlSumme = myData.Rows(0).Item("SumBeSchlSumme")
                    End If
                End If
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Fehler")
        End Try

    End Sub

#End Region 'ObjPechneteSchluesselSumme ermitteln

#Region "BESchlSummeHolen"

    ''' <summary>
    ''' Loads the same key rows that SetObjPoSchluesselSumme summed, so the amounts in the work
    ''' table add up to ObjPoSchlSumme.
    ''' </summary>
    Private Sub BESchlSummeHolen()
        Dim TEMPBESCHLRDE As DataTable

        SetObjPoSchluesselSumme()

        Using tmpDBCon As New hvwDBCon.hvwDBConNET()

            tmpDBCon.pfad = Info.HvDbPfadMand
            TEMPBESCHLRDE = tmpDBCon.abfrageAusführen("SELECT BeSchlBeNr, BeSchlBetrag " &
                " FROM BeSchlDaten" &
                " WHERE  BeSchlObjNr = " & ObjNr & " AND BeSchlSchlPos = " & HzJahresSchlPosition & " AND DateValue('" & ObjMonStatus & "') BETWEEN BeSchlAbdatum and BeSchlBisdatum")

            ' With no key rows, errorflag is set and the work table stays empty.
            If TEMPBESCHLRDE Is Nothing OrElse TEMPBESCHLRDE.Rows.Count = 0 Then
                MsgBox("Schlüsselsumme für diesen Posten ist 0," & vbCrLf & _
                              "keine Kalkulation möglich !", MsgBoxStyle.Information, "Fehler")
                errorflag = True
                Exit Sub
            End If

            Dim tmpRow As DataRow

            For Each tmpRow In TEMPBESCHLRDE.Rows
                Dim nRow As DataRow
                nRow = WrkSOKalk.NewRow()
                With nRow
                    .Item("WrkSOObjNr") = ObjNr
                    .Item("WrkSOBeNr") = tmpRow("BeSchlBeNr")
                    .Item("WrkSOSchl") = tmpRow("BeSchlBetrag")
                    .Item("WrkSOAkonto") = 0
                    .Item("WrkSOVorBetr") = 0
                    .Item("WrkSOAnteilBetr") = 0
                End With
                ' Two rows with the same BeSchlBeNr would break the primary key, and Rows.Add
                ' would throw.
                WrkSOKalk.Rows.Add(nRow)
            Next tmpRow

        End Using
    End Sub

#End Region 'SummeBESchluessel holen

#Region "Temporäre Arbeitstabelle erstellen und prüfen ob vorhanden"

    Private Sub WorkTableErstellen()
        Try
            WrkSOKalk = New DataTable
            WrkSOKalk.Columns.Add(New DataColumn("WrkSOObjNr", Type.GetType("System.Int32")))
            WrkSOKalk.Columns.Add(New DataColumn("WrkSOBeNr", Type.GetType("System.Int32")))
            WrkSOKalk.Columns.Add(New DataColumn("WrkSOSchl", Type.GetType("System.Decimal")))
            WrkSOKalk.Columns.Add(New DataColumn("WrkSOAkonto", Type.GetType("System.Decimal")))
            WrkSOKalk.Columns.Add(New DataColumn("WrkSOAnteilBetr", Type.GetType("System.Decimal")))
            WrkSOKalk.Columns.Add(New DataColumn("WrkSOVorBetr", Type.GetType("System.Decimal")))
            ' The composite key lets VOPostenSummeHolen find at most one row per object and BeNr.
            WrkSOKalk.PrimaryKey = New DataColumn() {WrkSOKalk.Columns("WrkSOObjNr"), WrkSOKalk.Columns("WrkSOBeNr")}
        Catch ex As Exception
        End Try

    End Sub

#Region "WorkTable"
    Private Sub SOKalkWorktabVorloeschen()
    End Sub
#End Region

    Private Sub inpAuswPeriode_Leave()
        PrüfeObDatumValid("")
    End Sub

    Private Sub inpAuswPeriodeBis_Leave()
        PrüfeObDatumValid("")
    End Sub

    ''' <summary>
    ''' Shows a message when the string cannot be read as a date and changes nothing else.
    ''' </summary>
    Private Sub PrüfeObDatumValid(ByVal datum As String)
        If Not IsDate(datum) Then
            MsgBox(datum & " ist kein gültiger Datumswert", MsgBoxStyle.Exclamation, "Ungültiges Datum")
        End If
    End Sub

    ''' <summary>
    ''' Runs its checks in order: an end before the start aborts. An end after ObjMonStatus aborts
    ''' only if the user answers Yes.
    ''' </summary>
    Private Sub Datumcheck()
        datumAbbruch = False
        If HAuswPeriodeBis < HAuswPeriodeVon Then
            MsgBox("""Bis-MM.JJ:"" darf nicht kleiner ""Von-MM.JJ:"" sein.", MsgBoxStyle.Exclamation, "Abbruch")
            datumAbbruch = True
            Exit Sub
        End If
        If HAuswPeriodeBis > ObjMonStatus Then
            If MsgBox("Allg. HV-Status-MM.JJ:  " & Format(ObjMonStatus, "MM.yy") & vbCrLf _
                      & "eingegebenes ""Bis-MM.JJ:""  " & Format(HAuswPeriodeBis, "MM.yy") & vbCrLf & vbCrLf _
                      & "Hinweis: Auswahl-Bis-MM.JJ ist größer dem allgemeinen HV-Monatsstatus." & vbCrLf & vbCrLf _
                      & "Abbrechen ... ""JA"" klicken" & vbCrLf _
                      & "Nicht Abbrechen ... ""NEIN"" klicken", _
                    MsgBoxStyle.YesNo + MsgBoxStyle.Information, "Hinweis") = MsgBoxResult.Yes Then
                datumAbbruch = True
                Exit Sub
            End If
        End If
        ' Extending the end to its month end means the last month counts in full: 10.05 becomes
        ' 31.05.
        HAuswPeriodeBis = funktionen.dhLastDayinMonth(HAuswPeriodeBis)
    End Sub
#End Region 'diverse Datumüberprüfungen

End Class
