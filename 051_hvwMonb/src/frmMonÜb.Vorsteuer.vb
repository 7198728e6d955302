' Helpers of the monthly-close form for journal numbering, stored settings, per-object sum tables,
' SQL value lists and splitting a tax amount between tenants. JournalNrEntnahmeCheck works out the
' next journal number and writes a journal header row. Vorsteuerteilen later stamps that shared
' BuchJournalNr into the booking rows it creates, so the journal number must be taken first.
' BuildObjSummenTabelle and BuildObjSummenTabelleSubBn create the in-memory sum tables, and they
' must run before the matching AktualisiereObjSumme methods add amounts to them. Both Convert
' helpers and the split produce positional value lists that are handed to InsertIntoTest.
#Region "Imports"
Imports JetOleDb
Imports System.IO.StringReader
Imports hvwDbAccessor

Imports System.Drawing.Printing
Imports System.Drawing.Text
Imports System.Drawing.Font
Imports System.Data
Imports combit.ListLabel24
Imports GlobaleProperties
Imports prileVex
Imports quariRa
#End Region

Partial Public Class frmMonÜb
    Inherits quariRa.hvwStandardForm

#Region "Variablen"

#End Region
#Region "Subs"

    ''' <summary>
    ''' Takes the highest BhJournalNr stored for buchJahr and adds one. If the year has no journal
    ''' rows yet, the number is 1 on the first call of a run; on later calls it keeps its current
    ''' value. The first number taken in the run is saved, then a header row is inserted and the
    ''' number is shown in the label.
    ''' </summary>
    Private Sub JournalNrEntnahmeCheck(objNr As Integer, buchJahr As Integer,
                                       monatsStatus As Date, Optional subBn As Boolean = False, Optional bhJournalObjSub As Integer = 0)
        Try
            'Buchjahre Journal Nr prüfen
            If ErsteNrEntnommen = False Then
                ' Resets to 1 only before the first number has been taken. After that, a null
                ' maximum leaves BuchJournalNr as it was.
                BuchJournalNr = 1
            End If
            ' Suchen nach max. Journal-Nr im Geschäftsjahr
            Dim maxDt As DataTable = dbMandant.GetDatenAsDataTable("SELECT MAX(BhJournalNr) as LetzteJournalNr FROM " + _
                                       "BhJahresDaten WHERE BhJahr = " + CStr(buchJahr))
            If Not maxDt Is Nothing Then
                If maxDt.Rows.Count > 0 Then
                    If maxDt.Rows(0).IsNull("LetzteJournalNr") = False Then
                        ' For example, a stored maximum of 41 gives 42. A null maximum means the
                        ' year has no rows, and the value set above is kept.
                        BuchJournalNr = maxDt.Rows(0)("LetzteJournalNr") + 1
                    End If
                End If
            End If
            ' ErsteBuchJournalNr is set once, from the first number taken. Later calls never
            ' overwrite it, so it marks where this run's journal numbers start.
            If ErsteNrEntnommen = False Then
                ErsteNrEntnommen = True
                ErsteBuchJournalNr = BuchJournalNr
            End If
            ' The value list has no column names, so the order of the appended values is what
            ' places each one. Any change here must keep that sequence.
            Dim insertString As String = buchJahr.ToString()
            insertString = insertString + ", " + BuchJournalNr.ToString()
            ' Builds a Jet date literal in month/day/year order from today's system date, not from
            ' the booking month.
            insertString = insertString + ", #" + Now.Month.ToString() + "/" +
                  Now.Day.ToString() + "/" + Now.Year.ToString() + "#"
            insertString = insertString + ", 10"
            If subBn = False Then
                ' The description uses AuswMonStatus formatted as MM.yyyy, meaning a two-digit
                ' month, a dot and the four-digit year. The sub variant only changes the fixed
                ' text.
                insertString = insertString + ", 'Monatswechsel " + Format(AuswMonStatus, "MM.yyyy") + "'"
            Else
                insertString = insertString + ", 'Monatswechsel Sub-Verwaltung " + Format(AuswMonStatus, "MM.yyyy") + "'"
            End If
            insertString = insertString + ", 0"
            insertString = insertString + ", #00:00:00#"
            insertString = insertString + ", 0"
            insertString = insertString + ", " + objNr.ToString()
            insertString = insertString + ", '" + startZeit + "'"
            insertString = insertString + ", " + CStr(bhJournalObjSub)
            InsertIntoTest("BhJahresDaten", insertString)
            lblJournalNr.Visible = True
            lblJournalNr.Text = BuchJournalNr
            ' Lets the label repaint while the long-running close keeps the UI thread busy.
            Application.DoEvents()
        Catch ex As Exception
            ' Failures are only reported through err; the caller carries on. If the failure
            ' happens before InsertIntoTest, no header row is written.
            err.ProgrammName = "frmMonÜb, in JournalNrEntnahmeCheck"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores einstWert through an OLE DB parameter, and a Nothing value is stored as an empty
    ''' string. If no row with einstNr exists, nothing changes, because this method does not insert
    ''' a row.
    ''' </summary>
    Private Sub UpdateAllgEinstellungen(einstNr As Integer, einstWert As String)
        Try
            dbMandant.ChangeDaten("UPDATE AllgEinstellungen  SET AllgEinstWert = ? WHERE AllgEinstNr = " + CStr(einstNr),
                                  New OleDbParameter() {New OleDbParameter("@AllgEinstWert", If(einstWert, ""))})
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in UpdateAllgEinstellungen"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Sets the protocol checkbox from setting 143. A missing row is created with value '0' and the
    ''' box is left unchecked.
    ''' </summary>
    Private Sub AESelect()
        Try
            Dim ausstehendeProtokollDt As DataTable = dbMandant.GetDatenAsDataTable("SELECT * FROM AllgEinstellungen WHERE AllgEinstNr = 143")
            If ausstehendeProtokollDt Is Nothing OrElse ausstehendeProtokollDt.Rows.Count = 0 Then
                dbMandant.ChangeDaten("INSERT INTO AllgEinstellungen VALUES(143, '0', 'MonÜb Protokoll drucken (0=nein, 1=ja)')", Nothing)
                chkMonÜbProtokollJN.Checked = False
                Return
            End If
            ' Only the exact text "0" unchecks the box; any other stored value checks it.
            If ausstehendeProtokollDt.Rows(0)("AllgEinstWert") = "0" Then
                chkMonÜbProtokollJN.Checked = False
            Else
                chkMonÜbProtokollJN.Checked = True
            End If

        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in AeSelect"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Replaces ObjSummenData with a new empty table, so calling this again throws away all sums
    ''' gathered so far. Four integer columns form the lookup key and six decimal columns hold the
    ''' running sums.
    ''' </summary>
    Private Sub BuildObjSummenTabelle()
        ObjSummenData = New DataTable("ObjektSummen")
        ObjSummenData.Columns.Add(New DataColumn("ObjektNummer", System.Type.GetType("System.Int32")))
        ObjSummenData.Columns.Add(New DataColumn("ObjPostenPosition", System.Type.GetType("System.Int32")))
        ObjSummenData.Columns.Add(New DataColumn("ObjPostenMwst", System.Type.GetType("System.Int32")))
        ObjSummenData.Columns.Add(New DataColumn("ObjNttoSumme", System.Type.GetType("System.Decimal")))
        ObjSummenData.Columns.Add(New DataColumn("ObjMwstSumme", System.Type.GetType("System.Decimal")))
        ObjSummenData.Columns.Add(New DataColumn("ObjBttoSumme", System.Type.GetType("System.Decimal")))
        ObjSummenData.Columns.Add(New DataColumn("ObjNttoSumme_Leerst", System.Type.GetType("System.Decimal")))
        ObjSummenData.Columns.Add(New DataColumn("ObjMwstSumme_Leerst", System.Type.GetType("System.Decimal")))
        ObjSummenData.Columns.Add(New DataColumn("ObjBttoSumme_Leerst", System.Type.GetType("System.Decimal")))
        ObjSummenData.Columns.Add(New DataColumn("ObjAdrNrVermieter", System.Type.GetType("System.Int32")))
    End Sub

    ''' <summary>
    ''' Same layout as ObjSummenData, but the sum columns carry a SUB suffix, and
    ''' AktualisiereObjSummeSubBn looks rows up by three key columns only.
    ''' </summary>
    Private Sub BuildObjSummenTabelleSubBn()
        ObjSummenDataSubBn = New DataTable("ObjektSummenSubBn")
        ObjSummenDataSubBn.Columns.Add(New DataColumn("ObjektNummer", System.Type.GetType("System.Int32")))
        ObjSummenDataSubBn.Columns.Add(New DataColumn("ObjPostenPosition", System.Type.GetType("System.Int32")))
        ObjSummenDataSubBn.Columns.Add(New DataColumn("ObjPostenMwst", System.Type.GetType("System.Int32")))
        ObjSummenDataSubBn.Columns.Add(New DataColumn("ObjNttoSummeSUB", System.Type.GetType("System.Decimal")))
        ObjSummenDataSubBn.Columns.Add(New DataColumn("ObjMwstSummeSUB", System.Type.GetType("System.Decimal")))
        ObjSummenDataSubBn.Columns.Add(New DataColumn("ObjBttoSummeSUB", System.Type.GetType("System.Decimal")))
        ObjSummenDataSubBn.Columns.Add(New DataColumn("ObjNttoSumme_LeerstSUB", System.Type.GetType("System.Decimal")))
        ObjSummenDataSubBn.Columns.Add(New DataColumn("ObjMwstSumme_LeerstSUB", System.Type.GetType("System.Decimal")))
        ObjSummenDataSubBn.Columns.Add(New DataColumn("ObjBttoSumme_LeerstSUB", System.Type.GetType("System.Decimal")))
        ObjSummenDataSubBn.Columns.Add(New DataColumn("ObjAdrNrVermieter", System.Type.GetType("System.Int32")))
    End Sub


    ''' <summary>
    ''' Adds one posting's six amounts into the ObjSummenData row keyed by object, position,
    ''' ObjPostenMwst and bnAdrNr, and creates that row on first use. Callers that omit bnAdrNr are
    ''' grouped under -1. Example: a first call with PoNtto 100 creates a row holding 100, and a
    ''' second call for the same key with 50 raises it to 150.
    ''' </summary>
    Private Sub AktualisiereObjSumme(objNr As Integer,
                                  ByVal objPoPlazierungNr As Integer,
                                  ByVal objPostenMwst As Integer, postenBeträge As PostenBetrag,
                                  Optional bnAdrNr As Integer = -1)
        Try
            'ObjSummen aktualisieren
            Dim objSummenRow As DataRow()
            ' Every key value is an integer, so the filter needs no quoting. Because this method
            ' creates a row only when none matches, each key has at most one row.
            objSummenRow = ObjSummenData.Select("ObjektNummer = " + CStr(objNr) +
                                                " AND ObjPostenPosition = " + _
                                                CStr(objPoPlazierungNr) +
                                                " AND ObjAdrNrVermieter = " + _
                                                CStr(bnAdrNr) +
                                                " AND ObjPostenMwst = " + CStr(objPostenMwst), "")
            If objSummenRow.Length = 0 Then ' Eintrag in ObjSUm anlegen
                Dim objSummenNewRow As DataRow = ObjSummenData.NewRow()
                objSummenNewRow("ObjektNummer") = objNr
                objSummenNewRow("ObjPostenPosition") = objPoPlazierungNr
                objSummenNewRow("ObjPostenMwst") = objPostenMwst
                objSummenNewRow("ObjNttoSumme") = postenBeträge.PoNtto
                objSummenNewRow("ObjMwstSumme") = postenBeträge.PoMwst
                objSummenNewRow("ObjBttoSumme") = postenBeträge.PoBtto
                objSummenNewRow("ObjNttoSumme_Leerst") = postenBeträge.PoNtto_Leerst
                objSummenNewRow("ObjMwstSumme_Leerst") = postenBeträge.PoMwst_Leerst
                objSummenNewRow("ObjBttoSumme_Leerst") = postenBeträge.PoBtto_Leerst
                objSummenNewRow("ObjAdrNrVermieter") = bnAdrNr
                ObjSummenData.Rows.Add(objSummenNewRow)
            Else ' Eintrag in ObjSumme updaten
                ' The column values are Objects, so += is late-bound and adds to the existing
                ' decimal sum.
                objSummenRow(0)("ObjNttoSumme") += postenBeträge.PoNtto
                objSummenRow(0)("ObjMwstSumme") += postenBeträge.PoMwst
                objSummenRow(0)("ObjBttoSumme") += postenBeträge.PoBtto
                objSummenRow(0)("ObjNttoSumme_Leerst") += postenBeträge.PoNtto_Leerst
                objSummenRow(0)("ObjMwstSumme_Leerst") += postenBeträge.PoMwst_Leerst
                objSummenRow(0)("ObjBttoSumme_Leerst") += postenBeträge.PoBtto_Leerst
            End If
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in AktualisiereObjSumme"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Same accumulation as AktualisiereObjSumme but in ObjSummenDataSubBn, keyed by object,
    ''' position and ObjPostenMwst without a landlord number. It never fills ObjAdrNrVermieter.
    ''' </summary>
    Private Sub AktualisiereObjSummeSubBn(objNr As Integer,
                                  ByVal objPoPlazierungNr As Integer,
                                  objPostenMwst As Integer, postenBeträge As PostenBetrag)
        Try
            'ObjSummen aktualisieren
            Dim objSummenRow As DataRow()
            objSummenRow = ObjSummenDataSubBn.Select("ObjektNummer = " + CStr(objNr) +
                                                " AND ObjPostenPosition = " + _
                                                CStr(objPoPlazierungNr) +
                                                " AND ObjPostenMwst = " + CStr(objPostenMwst), "")
            If objSummenRow.Length = 0 Then ' Eintrag in ObjSUm anlegen
                Dim objSummenNewRow As DataRow = ObjSummenDataSubBn.NewRow()
                objSummenNewRow("ObjektNummer") = objNr
                objSummenNewRow("ObjPostenPosition") = objPoPlazierungNr
                objSummenNewRow("ObjPostenMwst") = objPostenMwst
                objSummenNewRow("ObjNttoSummeSUB") = postenBeträge.PoNtto
                objSummenNewRow("ObjMwstSummeSUB") = postenBeträge.PoMwst
                objSummenNewRow("ObjBttoSummeSUB") = postenBeträge.PoBtto
                objSummenNewRow("ObjNttoSumme_LeerstSUB") = postenBeträge.PoNtto_Leerst
                objSummenNewRow("ObjMwstSumme_LeerstSUB") = postenBeträge.PoMwst_Leerst
                objSummenNewRow("ObjBttoSumme_LeerstSUB") = postenBeträge.PoBtto_Leerst
                ObjSummenDataSubBn.Rows.Add(objSummenNewRow)
            Else ' Eintrag in ObjSumme updaten
                objSummenRow(0)("ObjNttoSummeSUB") += postenBeträge.PoNtto
                objSummenRow(0)("ObjMwstSummeSUB") += postenBeträge.PoMwst
                objSummenRow(0)("ObjBttoSummeSUB") += postenBeträge.PoBtto
                objSummenRow(0)("ObjNttoSumme_LeerstSUB") += postenBeträge.PoNtto_Leerst
                objSummenRow(0)("ObjMwstSumme_LeerstSUB") += postenBeträge.PoMwst_Leerst
                objSummenRow(0)("ObjBttoSumme_LeerstSUB") += postenBeträge.PoBtto_Leerst
            End If
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in AktualisiereObjSummeSubBn"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Turns a sub-booking row into a comma-separated SQL value list. The first seventeen columns
    ''' are read by position and the rest by name. Text values are wrapped in single quotes and
    ''' nullable named columns get neutral defaults. On any error it returns an empty string.
    ''' </summary>
    Private Function ConvertSubBbFieldsIntoString(newRow As DataRow) As String

        Try
            Dim retStr As String = newRow(0).ToString + ", "
            retStr = retStr + newRow(1).ToString + ", "
            retStr = retStr + newRow(2).ToString + ", "
            ' Dates and amounts go through the shared query-string formatters rather than
            ' ToString, so they come out in the form the SQL text expects.
            retStr = retStr + FormatDatumForQueryString(newRow(3)) + ", " 'Datum
            retStr = retStr + newRow(4).ToString + ", " 'Art
            retStr = retStr + newRow(5).ToString + ", " 'Kreis
            retStr = retStr +
                   FormatBetragForQueryString(newRow(6)) + ", " 'Betrag
            ' Doubles embedded single quotes so the value cannot end the literal early; for
            ' example it's becomes 'it''s'.
            retStr = retStr + "'" + Replace(newRow(7).ToString, "'", "''") + "', " 'HaBe
            retStr = retStr + "'" + Replace(newRow(8).ToString, "'", "''") + "', " 'VonAn
            retStr = retStr + "'" + Replace(newRow(9).ToString, "'", "''") + "', " 'Tx1
            retStr = retStr + "'" + Replace(newRow(10).ToString, "'", "''") + "', " 'Tx2
            ' These positions are written as raw ToString output without quotes, so they are
            ' expected to hold numbers.
            retStr = retStr + newRow(11).ToString + ", " 'BuDelKz
            retStr = retStr + newRow(12).ToString + ", " 'BuEGV
            retStr = retStr + newRow(13).ToString + ", " 'BuEGVName
            retStr = retStr + "'" + Replace(newRow(14).ToString, "'", "''") + "', " 'EGNr
            retStr = retStr + newRow(15).ToString + ", " 'Zeit
            retStr = retStr + newRow(16).ToString + ", " 'WpNr
            ' From here on each nullable column is addressed by name. A null is replaced with an
            ' empty string, 0 or the #00:00:00# time literal, so every slot gets a value.
            If newRow.IsNull("SubBbKorrKz") Then
                retStr = retStr + "'', " 'KorrKz
            Else
                retStr = retStr + ("'" & Replace(CStr(newRow("SubBbKorrKz")), "'", "''") & "'" & ", ") 'KorrKz
            End If

            If newRow.IsNull("SubBbFremdWae") Then
                retStr = retStr + "0, " 'Fremdwaehrung
            Else
                retStr = retStr + FormatBetragForQueryString(newRow("SubBbFremdWae")) + ", " 'Fremdwaehrung
            End If

            If newRow.IsNull("SubBbFremdWaeKZ") Then
                retStr = retStr + "'', " 'FremdwKZ
            Else
                retStr = retStr + ("'" & Replace(CStr(newRow("SubBbFremdWaeKZ")), "'", "''") & "'" & ", ") 'FremdwKZ
            End If

            If newRow.IsNull("SubZeitstempel") Then
                retStr = retStr + "#00:00:00#, " 'Zeitstempel
            Else
                retStr = retStr + FormatDatumForQueryString(newRow("SubZeitstempel")) + ", " 'Zeitstempel
            End If

            If newRow.IsNull("SubBbKreisNr") Then
                retStr = retStr + "0, " 'SubBbKreisNr
            Else
                retStr = retStr + (newRow("SubBbKreisNr") & ", ") 'SubBbKreisNr
            End If

            If newRow.IsNull("SubBbLoeschPos") Then
                retStr = retStr + "0, " 'SubBbLoeschPos
            Else
                retStr = retStr + (newRow("SubBbLoeschPos") & ", ") 'SubBbLoeschPos
            End If

            If newRow.IsNull("SubBbRollNr") Then
                retStr = retStr + "0, " 'SubBbRollNr
            Else
                retStr = retStr + (newRow("SubBbRollNr") & ", ") 'SubBbRollNr
            End If

            If newRow.IsNull("SubBbUeberleitungKZ") Then
                ' The last value has no trailing comma, so the list ends cleanly for the insert.
                retStr = retStr + "0" 'SubBbUeberleitungKZ
            Else
                retStr = retStr + newRow("SubBbUeberleitungKZ").ToString 'SubBbUeberleitungKZ
            End If

            Return retStr

        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in ConvertSubBbFieldsIntoString"
            err.VbStandardFehler(ex)
            ' An empty result tells callers there is nothing to insert; they can check its length,
            ' as Vorsteuerteilen does with its own list.
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' VS-Teilung (MwSt-Kuerzung)
    ''' </summary>
    Private Function Vorsteuerteilen(objRow As DataRow, chkObjNr As Integer, objKontoNr As String,
                    gegenKonto As String, buText As String, shKz As String, ustGesamtBetrag As Decimal) As Decimal
        ' Splits ustGesamtBetrag between the object's total share base and the shares of tenants
        ' flagged BnVorsteuerkuerzung. It books the tenants' part to ObjBuKonto33 and returns the
        ' rest. It returns 0 without booking when the account is empty or unknown, no flagged
        ' tenant lives there on the booking date, the share query fails, or the tenant shares add
        ' up to 0. inpVerbuchDatum must hold a date, and BuchJournalNr must already be set.
        Vorsteuerteilen = 0
        Try
            ' Cleared on every call so the flag only describes the current split.
            BnVstk100Proz = False
            Dim vstKuerzungsBetrag As Decimal = 0
            ' CDate checks the date, and the result is turned back into text, which is placed
            ' inside Datevalue() in the queries below.
            Dim buchdat As String = CDate(inpVerbuchDatum.Text)

            Dim objSchlNr As Integer
            Dim objTypus As Integer
            If objRow.IsNull("ObjBuKonto33") OrElse objRow("ObjBuKonto33") = "" Then Return 0
            If Not IstVstKuerzungsKontoVorhanden(objRow("ObjBuKonto33")) Then Return 0
            ' Picks tenants whose stay covers the booking date, counting an out date of 0 as a
            ' stay that is still open.
            Dim bnRows As DataTable = dbMandant.GetDatenAsDataTable("SELECT * FROM BestandnehmerDaten " +
                 " WHERE BnObjNr = " + CStr(chkObjNr) + " AND BnVorsteuerkuerzung = 1 " +
            " AND ((Datevalue('" + buchdat + "') BETWEEN BnBezugsDatum and BnAuszugsDatum)" +
                  " OR (BnBezugsDatum <= Datevalue('" + buchdat + "') AND BnAuszugsDatum = 0))")
            If bnRows Is Nothing Then Return 0
            If bnRows.Rows.Count = 0 Then Return 0

            With objRow
                ' The share key comes from ObjTypus: 1 uses ObjAnteileSchlNr and any other value
                ' uses ObjNutzflSchlNr. A positive key stored on the account overrides either one.
                If .Item("ObjTypus") = 1 Then
                    objSchlNr = .Item("ObjAnteileSchlNr")
                Else
                    objSchlNr = .Item("ObjNutzflSchlNr")
                End If
                objTypus = .Item("ObjTypus")
            End With

            Dim vstKrzSchl As Integer = GetVstKrzSchl(objRow("ObjBuKonto33"))
            If vstKrzSchl > 0 Then
                objSchlNr = vstKrzSchl
            End If
            ' objAnteile is the sum of every share row of the object for that key that is valid on
            ' the booking date, and it is the denominator of the split. A null sum leaves it at 0.
            Dim objSumRows As DataTable =
                dbMandant.GetDatenAsDataTable("SELECT SUM(BeSchlBetrag) AS VKObjAnt FROM " +
                                         "BeSchlDaten WHERE BeSchlObjNr = " + _
                                              CStr(chkObjNr) + " AND BeSchlSchlPos = " + CStr(objSchlNr) +
                                              " AND Datevalue('" + buchdat + "') BETWEEN BeSchlAbDatum and BeSchlBisDatum")
            If objSumRows Is Nothing Then Return 0

            If objSumRows.Rows.Count = 0 Then Return 0
            Dim objAnteile As Decimal = 0
            If objSumRows.Rows(0).IsNull("VKObjAnt") = False Then _
                    objAnteile = objSumRows.Rows(0)("VkObjAnt")

            Dim beSumRows As DataTable
            Dim beAnteile As Decimal = 0
            ' Counts a tenant only when funktionen.chkDate returns 20 or more for the booking date
            ' against the tenant's in and out dates. Only the first share row found per tenant is
            ' added.
            For i As Integer = 0 To bnRows.Rows.Count - 1
                Dim datImZr As Integer = funktionen.chkDate(buchdat,
                                                buchdat,
                                                bnRows.Rows(i)("BnBezugsdatum"),
                                                bnRows.Rows(i)("BnAuszugsdatum"))
                If datImZr >= 20 Then
                    beSumRows = dbMandant.GetDatenAsDataTable("SELECT * FROM " +
                "BeSchlDaten  WHERE BeSchlObjNr = " + bnRows.Rows(i)("BnObjNr").ToString +
                                  " AND BeSchlBeNr = " + bnRows.Rows(i)("BnBeNr").ToString +
                                  " AND BeSchlSchlPos = " + objSchlNr.ToString +
                 " AND Datevalue('" + buchdat + "')" +
                                  " BETWEEN BeSchlAbDatum AND BeSchlBisDatum")
                    If beSumRows IsNot Nothing AndAlso beSumRows.Rows.Count > 0 Then
                        beAnteile += beSumRows.Rows(0)("BeSchlBetrag")
                    End If
                End If
            Next

            ' With no tenant share, a two-second balloon warning is shown and nothing is booked.
            If beAnteile = 0 Then
                Info.NotifyService.ShowBalloonTip(2000, "Warnung",
                       "Keinen Schlüssel für VST Aufteilung gefunden!!! (Nutzfläche oder Anteile)", ToolTipIcon.Warning)
                Return 0
            End If

            ' The tenant portion is ustGesamtBetrag / objAnteile × beAnteile, rounded by Format to
            ' two decimals. Example: 190 / 1000 × 250 = 47.50, and the method returns 190 − 47.50
            ' = 142.50.
            vstKuerzungsBetrag = Format(ustGesamtBetrag.ToString("N2") / objAnteile * beAnteile, "#.00")

            Vorsteuerteilen = Format(ustGesamtBetrag.ToString("N2") - vstKuerzungsBetrag,
                                        "#.00")

            ' Books the cut amount on the trimmed ObjBuKonto33 account. ObjSaldenSetzen is called
            ' with that account and the booking year, and its result becomes BuNr.
            Dim kum90 As String = RTrim(objRow("ObjBuKonto33"))
            Dim bunr90 = ObjSaldenSetzen(chkObjNr, kum90, CDate(inpVerbuchDatum.Text).Year)
            Dim buRow90 As DataRow
            buRow90 = BuData.NewRow
            With buRow90
                .Item("BuObjNr") = chkObjNr
                .Item("BuKontoNr") = kum90
                .Item("BuDatum") = buchdat
                Try
                    ' A non-numeric receipt number is overwritten with 0 in the text box itself,
                    ' so later bookings that read the box also see 0.
                    If Not IsNumeric(inpBelegNr.Text) Then
                        inpBelegNr.Text = 0
                    End If
                Catch ex As Exception
                    inpBelegNr.Text = 0
                End Try
                .Item("BuBelegNr") = inpBelegNr.Text
                .Item("BuNr") = bunr90
                .Item("BuBetrag") = vstKuerzungsBetrag
                .Item("BuSH") = shKz
                ' H maps to sign +1 and anything else to -1.
                If .Item("BuSH") = "H" Then
                    .Item("BuSHVorzeichen") = 1
                Else
                    .Item("BuSHVorzeichen") = -1
                End If
                .Item("BuUstbetrag") = 0
                .Item("BuText1") = buText
                .Item("BuText2") = ""
                .Item("BuGegKontoNr") = gegenKonto
                .Item("BuJournalNr") = BuchJournalNr
                ' The shared placement counter is incremented before use, so each booking row gets
                ' the next free position in the current journal.
                BuchJournalPlazierungNr += 1
                .Item("BuJournalPlazierungNr") = BuchJournalPlazierungNr
                .Item("BuArt") = 1
                .Item("BuHerkunft") = 10
                .Item("BuAusgabeNr") = 0
                .Item("BuKorrKz") = Nothing
            End With

            ' The row is added to BuData and also inserted into the year table named from
            ' AuswMonStatus. An empty value list skips the insert only.
            BuData.Rows.Add(buRow90)
            Dim insertValues90 As String = ConvertObjBuFieldsIntoString(buRow90, False)
            If insertValues90.Length > 0 Then
                InsertIntoTest("ObjKanzleiBuchungen" & CStr(AuswMonStatus.Year),
                           insertValues90)
            End If

            ' A remaining amount of 0 means the whole tax went to the tenants, for example when
            ' beAnteile equals objAnteile. The flag separates this case from the early returns of
            ' 0.
            If Vorsteuerteilen = 0 Then BnVstk100Proz = True

        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in VorsteuerTeilen"
            err.VbStandardFehler(ex)
            ' An error also returns 0, even if the booking row was already added above.
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' True when GetKontoDaten returns at least one row for the account, and false on Nothing or on
    ''' an error.
    ''' </summary>
    Private Function IstVstKuerzungsKontoVorhanden(vstKuerzungsKonto As String) As Boolean
        Try
            ' Allgemeine Konto-Infos hohlen und Prüfung auf bestimmte Konten vornehmen 
            Dim kontoDaten As DataTable = GetKontoDaten(vstKuerzungsKonto)
            If kontoDaten Is Nothing Then Return False
            Return kontoDaten.Rows.Count > 0
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in IstVstKuerzungsKontoVorhanden"
            err.VbStandardFehler(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns the account's KontoVstKuerz key number, or 0 when the account is missing or the
    ''' value converts to False. Example: 3 returns 3 and 0 returns 0. This method has no Try, so
    ''' its errors surface in the caller's handler.
    ''' </summary>
    Private Function GetVstKrzSchl(vstKuerzungsKonto As String) As Integer
        Dim kontoDaten As DataTable = GetKontoDaten(vstKuerzungsKonto)
        If kontoDaten Is Nothing OrElse kontoDaten.Rows.Count = 0 OrElse _
            Not CBool(kontoDaten.Rows(0)("KontoVstKuerz")) Then Return 0
        Return kontoDaten.Rows(0)("KontoVstKuerz")


    End Function

#End Region
End Class
