' Lets the user copy data from an existing object onto an object record that must already exist;
' the user types its number or picks it with the selection helper. The caller sets ObjNrUberg and
' ObjMonStatUberg before the form loads, and Load copies them into the private target fields. OK
' runs ÜbernimmObjektDaten, which validates the source and target and then handles the checked
' sections in a fixed order: postings, keys, the 33 booking-account fields with the cost centre,
' and Bk account assignments. Each section loads the source rows, loads the target rows, appends
' copies and writes them back. Three flags pass the outcome back to tscmdOK_Click, which decides
' whether the form closes.
Option Explicit On

Imports JetOleDb
Imports System.Data.SqlClient
Imports quariRa.Allgemein
Imports quariRa
Imports hvwDBCon.DBFunktionen

Public Class frmÜbBeginn
    Inherits hvwStandardForm
    ''' <summary>
    ''' Created afresh on each call of AuswahlHilfe and disposed there after a normal return.
    ''' </summary>
    Private frmAuswahlHilfeObj As hvwAuswahlhilfen.frmObjekte
    ''' <summary>
    ''' Each DataTable is paired with the connection that filled it, and changes are written by
    ''' calling update() on that same connection. Source and target sets of one table therefore use
    ''' separate connections so both can be held at once.
    ''' </summary>
    Private OoData As DataTable
    Private OoCon As New hvwDBCon.hvwDBConNET
    Private ObjPoData As DataTable
    Private ObjPoCon As New hvwDBCon.hvwDBConNET
    Private ObjSchlData As DataTable
    Private ObjSchlCon As New hvwDBCon.hvwDBConNET
    Private ObjKntZuordData As DataTable ' quelle
    Private ObjKntZuordCon As New hvwDBCon.hvwDBConNET
    Private ObjNeuData As DataTable
    Private ObjNeuCon As New hvwDBCon.hvwDBConNET
    Private ObjNeuKntZuordData As DataTable
    Private ObjNeuKntZuordCon As New hvwDBCon.hvwDBConNET
    Private ObjNeuPoData As DataTable
    Private ObjNeuPoCon As New hvwDBCon.hvwDBConNET
    Private ObjNeuSchlData As DataTable
    Private ObjNeuSchlCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' Read from ObjHVStatusDatum by OoSelect; it is the reference date that picks the source's
    ''' currently valid postings and keys.
    ''' </summary>
    Private ÜbernVonObjStatus As Date
    ''' <summary>
    ''' Filled by Int32.TryParse from inpÜbObjNr in ÜbernimmObjektDaten.
    ''' </summary>
    Private ÜbernVonObjNr As Integer

    ''' <summary>
    ''' Handover fields the caller must set before the form loads; DatenbankSchliessen resets them
    ''' on close.
    ''' </summary>
    Public ObjNrUberg As Integer
    Public ObjMonStatUberg As Date

    ''' <summary>
    ''' Private copies taken in Load, so later changes to the public fields do not affect the
    ''' transfer.
    ''' </summary>
    Private ObjNrNeu As Integer
    Private ObjMonStatNeu As Date

    ''' <summary>
    ''' Outcome flags set by ÜbernimmObjektDaten and consumed by tscmdOK_Click. TryAgain and
    ''' OhneÜbernahme are reset when read, and ÜbernahmeOk is reset at the start of each run.
    ''' </summary>
    Private TryAgain As Boolean = False
    Private OhneÜbernahme As Boolean = False
    Private ÜbernahmeOk As Boolean = False
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
    End Sub
    ''' <summary>
    ''' Runs on both FormClosed and Disposed. Resetting the handover to 0 and 30.12.1899 means a
    ''' reused instance fails the Load checks until the caller sets real values again.
    ''' </summary>
    Private Sub DatenbankSchliessen() Handles Me.FormClosed, Me.Disposed
        OoCon.schließen()
        ObjPoCon.schließen()
        ObjSchlCon.schließen()
        ObjKntZuordCon.schließen()
        ObjNeuCon.schließen()
        ObjNeuKntZuordCon.schließen()
        ObjNeuPoCon.schließen()
        ObjNeuSchlCon.schließen()
        ObjNrUberg = 0
        ObjMonStatUberg = "30.12.1899"
    End Sub
    Private Sub frmÜbBeginn_Load(sender As Object, e As EventArgs) Handles Me.Load
        SetToolstrip("0,1,2,3,4,5,6,7,8,9,", "8,9,14,15,17,18,")
        If IsNothing(Info) Then MsgBox("Info ist NOTHING") : Me.Close()
        inpÜbObjNr.MaxWert = GlobaleProperties.HvwProperties.hvwProperties.MaxObjNrLength
        ' Every connection points at the same mandant database, so source and target rows come
        ' from one file.
        OoCon.pfad = Info.HvDbPfadMand
        ObjPoCon.pfad = Info.HvDbPfadMand
        ObjSchlCon.pfad = Info.HvDbPfadMand
        ObjKntZuordCon.pfad = Info.HvDbPfadMand
        ObjNeuCon.pfad = Info.HvDbPfadMand
        ObjNeuKntZuordCon.pfad = Info.HvDbPfadMand
        ObjNeuPoCon.pfad = Info.HvDbPfadMand
        ObjNeuSchlCon.pfad = Info.HvDbPfadMand
        ' Used as the prefix of err.ProgrammName in every error handler below.
        err.DllName = "frmÜbBeginn"
        lblInfo.Text = "Ein neuer, leerer Objekt-Stammsatz wurde angelegt." + vbCrLf + vbCrLf +
            "Sie können jetzt Posten-, Schlüssel- und Kontozuordnungen " + vbCrLf +
            " von einem bereits vorhandenen Objekt automatisch übernehmen (Arbeitsersparnis)." + vbCrLf +
            "Um Posten-, Schlüssel- und Kontozuordnungen von einem bereits vorhandenen Objekt zu übernehmen " + vbCrLf +
            " geben Sie die Objekt-Nr des abgebenden Objektes ein und klicken Sie auf OK." + vbCrLf + vbCrLf +
            "Sie können auch mit der Auswahlhilfe eine Objektnummer aussuchen."
        ' The object number must lie in 1..MaxObjNrAsString; with a maximum of "9999", both 0 and
        ' 10000 would be rejected.
        If ObjNrUberg <= 0 Or ObjNrUberg > CInt(GlobaleProperties.HvwProperties.hvwProperties.MaxObjNrAsString) Then MsgBox("ObjNr") : Me.Close()
        If Not IsDate(ObjMonStatUberg) Then MsgBox("Datum ist not Date") : Me.Close()
        ' The reset value 30.12.1899 is itself rejected here, so the caller has to pass a real
        ' month-status date.
        If ObjMonStatUberg <= CDate("30.12.1899") Then MsgBox("Datum kleiner 30.12.1899") : Me.Close()
        ObjNrNeu = ObjNrUberg
        ObjMonStatNeu = ObjMonStatUberg
    End Sub

    Private Sub inpÜbObjNr_KeyDown(sender As Object, e As KeyEventArgs) Handles inpÜbObjNr.KeyDown
        If e.KeyCode = Keys.F2 Then AuswahlHilfe()
    End Sub

    ''' <summary>
    ''' Shows the helper modally and accepts a choice only if it is positive and OoSelect finds it.
    ''' A successful OoSelect also loads OoData and ÜbernVonObjStatus, although ÜbernimmObjektDaten
    ''' looks the number up again anyway.
    ''' </summary>
    Private Sub AuswahlHilfe()
        Try
            frmAuswahlHilfeObj = New hvwAuswahlhilfen.frmObjekte
            frmAuswahlHilfeObj.init(Info, True, 0, 0)
            frmAuswahlHilfeObj.ShowDialog()

            If frmAuswahlHilfeObj.ausgewählteNummer > 0 Then
                If OoSelect(frmAuswahlHilfeObj.ausgewählteNummer) Then inpÜbObjNr.Text = frmAuswahlHilfeObj.ausgewählteNummer.ToString
            End If
            frmAuswahlHilfeObj.Dispose()
        Catch ex As Exception
            err.ProgrammName = err.DllName & " in AuswahlHilfe"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The toolbar selection button opens the same helper as F2 in the number field.
    ''' </summary>
    Public Overrides Sub tscmdAuswahl_Click(sender As Object, e As EventArgs)
        AuswahlHilfe()
    End Sub
    ''' <summary>
    ''' Loads the source object's row into OoData; AlleKntLeer and KntÜbernahme read OoData.Rows(0),
    ''' so this must have succeeded before they run. The integer is concatenated unquoted into the
    ''' query.
    ''' </summary>
    Private Function OoSelect(ObjNr As Integer) As Boolean
        OoData = OoCon.abfrageAusführen("SELECT * FROM ObjDaten WHERE ObjNummer = " & ObjNr)
        If OoData.Rows.Count = 0 Then
            Return False
        Else
            ÜbernVonObjStatus = CDate(OoData.Rows(0)("ObjHVStatusDatum"))
            Return True
        End If
    End Function
    ''' <summary>
    ''' Loads the target object's row into ObjNeuData; KntÜbernahme calls it again so that it edits
    ''' a freshly read row.
    ''' </summary>
    Private Function ObjNeuSelect() As Boolean
        ObjNeuData = ObjNeuCon.abfrageAusführen("SELECT * FROM ObjDaten WHERE ObjNummer = " & ObjNrNeu)
        If ObjNeuData.Rows.Count = 0 Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' When none of the flags is set (lookup or range failure, a failed section, or an exception),
    ''' nothing happens and the form stays open for another attempt.
    ''' </summary>
    Public Overrides Sub tscmdOK_Click(sender As Object, e As EventArgs)
        ÜbernimmObjektDaten()
        If TryAgain = True Then
            TryAgain = False
        ElseIf OhneÜbernahme = True Then
            OhneÜbernahme = False
            Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Objekt wurde angelegt, es wurden keine Daten übernommen.", ToolTipIcon.Info)
            Me.Close()
        ElseIf ÜbernahmeOk = True Then
            Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Objekt wurde angelegt und die Daten übernommen.", ToolTipIcon.Info)
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Cancel closes without copying anything; the target record remains as it was.
    ''' </summary>
    Public Overrides Sub tscmdAbbruch_Click(sender As Object, e As EventArgs)
        Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Objekt wurde angelegt, es wurden keine Daten übernommen.", ToolTipIcon.Info)
        Me.Close()
    End Sub
    ''' <summary>
    ''' The steps run in order: parse, source lookup, range check, target lookup, then postings,
    ''' keys, accounts and Bk accounts. A failing section stops the later ones, but rows already
    ''' written by earlier sections stay in the database.
    ''' </summary>
    Private Sub ÜbernimmObjektDaten()
        ÜbernahmeOk = False
        Try
            ' Empty or non-numeric input asks the user: Yes sets OhneÜbernahme so the form closes
            ' without copying, and No sets TryAgain so the form stays open.
            If Int32.TryParse(inpÜbObjNr.Text, ÜbernVonObjNr) = False Then
                If MsgBox("Sie habe keine oder eine ungültige Objektnummer für die Übernahme eingegeben. " + vbCrLf +
                          "Bestätigen Sie diese Meldung mit JA um OHNE ein Objekt zu übernehmen zu dem Objekt-Stamm " +
                          "zurückzukehren" + vbCrLf + "Klicken Sie auf NEIN um erneut eine gültige Objektnummer " +
                          "auszuwählen.",
                          MsgBoxStyle.Information Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then TryAgain = True Else OhneÜbernahme = True
                Exit Sub
            End If
            ' The lookup runs before the range check, so a number such as 0 that has no row gets
            ' the not-found message rather than the range message.
            If OoSelect(ÜbernVonObjNr) = False Then
                MsgBox("Objektnummer " & ÜbernVonObjNr & " wurde in Ihrer Datenbank nicht gefunden. Verarbeitung wird abgebrochen.",
                   MsgBoxStyle.Exclamation, "Objekt nicht gefunden")
                Exit Sub
            End If

            If ÜbernVonObjNr <= 0 Or ÜbernVonObjNr > CInt(GlobaleProperties.HvwProperties.hvwProperties.MaxObjNrAsString) Then
                MsgBox("Objekt-Nummer muss zwischen 1 und " & GlobaleProperties.HvwProperties.hvwProperties.MaxObjNrAsString & " liegen",
                       MsgBoxStyle.Exclamation, "Ungültige Objektnummer")
                Exit Sub
            End If
            ' The target row must exist, because the account section writes into it and every
            ' section copies onto its number.
            If ObjNeuSelect() = False Then
                MsgBox("Fehler: Die neu angelegte Objektnummer " & ObjNrNeu & " wurde in Ihrer Datenbank nicht gefunden.",
                   MsgBoxStyle.Exclamation, "Objekt nicht gefunden")
                Exit Sub
            End If

            ' In each section an empty source only shows a notice and processing continues; only a
            ' False return from the copy step aborts.
            If chkPo.Checked Then
                PoSelect()
                If ObjPoData.Rows.Count = 0 Then
                    MsgBox("Im Objekt von dem die Daten übernommen werden, sind keine Posten vorhanden.", MsgBoxStyle.Information, "Nur eine Information")
                Else
                    PoObjNeuSelect()
                    If PoÜbernahme() = False Then
                        MsgBox("Fehler bei der Posten-Übernahme", MsgBoxStyle.Critical, "Fehler")
                        Exit Sub
                    End If
                End If
            End If

            If chkSchl.Checked Then
                SchlSelect()
                If ObjSchlData.Rows.Count = 0 Then
                    MsgBox("Im Objekt von dem die Daten übernommen werden, sind keine Schlüssel vorhanden.", MsgBoxStyle.Information, "Nur eine Information")
                Else
                    SchlObjNeuSelect()
                    If SchlÜbernahme() = False Then
                        MsgBox("Fehler bei der Schlüssel-Übernahme", MsgBoxStyle.Critical, "Fehler")
                        Exit Sub
                    End If
                End If
            End If

            If chkKnt.Checked Then
                ' Relies on OoData still holding the source row loaded at the lookup above.
                If AlleKntLeer() = True Then
                    MsgBox("Im Objekt von dem die Daten übernommen werden, sind keine Konten vorhanden.", MsgBoxStyle.Information, "Nur eine Information")
                Else
                    If KntÜbernahme() = False Then
                        MsgBox("Fehler bei der Konten-Übernahme", MsgBoxStyle.Critical, "Fehler")
                        Exit Sub
                    End If
                End If
            End If

            If chkBkKnt.Checked Then
                BkKntÜbVonSelect()
                If ObjKntZuordData.Rows.Count = 0 Then
                    MsgBox("Im Objekt von dem die Daten übernommen werden, sind keine Bk-Konten vorhanden.", MsgBoxStyle.Information, "Nur eine Information")
                Else
                    BkKntObjNeuSelect()
                    If BkKntÜbernahme() = False Then
                        MsgBox("Fehler bei der Bk-Konten-Übernahme", MsgBoxStyle.Critical, "Fehler")
                        Exit Sub
                    End If
                End If
            End If

            ÜbernahmeOk = True
        Catch ex As Exception
            ' An unexpected exception only shows its message; all flags stay False, so the form
            ' remains open.
            MsgBox(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Picks the source postings valid on ÜbernVonObjStatus, that is ObjPoAbdatum &lt;= date &lt;=
    ''' ObjPoBisDatum, in placement order. The date is embedded as its string form and parsed by
    ''' DATEVALUE.
    ''' </summary>
    Private Sub PoSelect()
        ObjPoData = ObjPoCon.abfrageAusführen(
            " SELECT *  FROM  ObjEntgPodaten  " &
            " WHERE ObjEntgPoDaten.ObjPoObjNr = " & ÜbernVonObjNr & " AND DATEVALUE('" & ÜbernVonObjStatus & "') " &
            " BETWEEN ObjPoAbdatum and ObjPoBisDatum " &
            " ORDER BY ObjPoPlazierungNr ")
    End Sub
    ''' <summary>
    ''' The same window for the target object at ObjMonStatNeu; the result serves as the table new
    ''' rows are appended to and supplies their columns.
    ''' </summary>
    Private Sub PoObjNeuSelect()
        ObjNeuPoData = ObjNeuPoCon.abfrageAusführen(
            " SELECT *  FROM  ObjEntgPodaten  " &
            " WHERE ObjEntgPoDaten.ObjPoObjNr = " & ObjNrNeu & " AND DATEVALUE('" & ObjMonStatNeu & "') " &
            " BETWEEN ObjPoAbdatum and ObjPoBisDatum " &
            " ORDER BY ObjPoPlazierungNr ")
    End Sub
    ''' <summary>
    ''' Copies placement, posting number, ObjPoNullSetzKz and ObjPoSchlPos, sets the amount to 0 and
    ''' makes each row valid from ObjMonStatNeu to 31.12.2099.
    ''' </summary>
    Private Function PoÜbernahme() As Boolean
        Try
            lblProgress.Text = "Posten werden übernommen"
            ' It is only called with at least one row, so Maximum is never negative. With 3 rows,
            ' Maximum is 2 and PerformStep cannot move the bar past it.
            progBar.Maximum = ObjPoData.Rows.Count - 1
            progBar.Value = 0

            For i = 0 To ObjPoData.Rows.Count - 1
                Dim row As DataRow = ObjNeuPoData.NewRow()
                With row
                    .Item("ObjPoObjNr") = ObjNrNeu
                    .Item("ObjPoPlazierungNr") = ObjPoData.Rows(i).Item("ObjPoPlazierungNr")
                    .Item("ObjPoAbDatum") = ObjMonStatNeu
                    .Item("ObjPoBisDatum") = CDate("31.12.2099")
                    .Item("ObjPoNr") = ObjPoData.Rows(i)("ObjPoNr")
                    .Item("ObjPoBetrag") = 0
                    .Item("ObjPoNullSetzKz") = ObjPoData.Rows(i)("ObjPoNullSetzKz")
                    .Item("ObjPoSchlPos") = ObjPoData.Rows(i)("ObjPoSchlPos")
                End With
                ObjNeuPoData.Rows.Add(row)
                ' Writing after each row means a failure partway leaves the rows before it saved.
                ObjNeuPoCon.update()
                progBar.PerformStep()
            Next
            Return True
        Catch ex As Exception
            err.ProgrammName = err.DllName & " in PoÜbernahme"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Source keys valid on ÜbernVonObjStatus, ordered by position, using the same date window as
    ''' the postings.
    ''' </summary>
    Private Sub SchlSelect()
        ObjSchlData = ObjSchlCon.abfrageAusführen(
            "SELECT *  FROM ObjSchlDaten  " &
            "WHERE ObjSchlObjNr = " & ÜbernVonObjNr & " AND DATEVALUE('" & ÜbernVonObjStatus & "') " &
            " BETWEEN ObjSchlAbdatum AND ObjSchlBisdatum " &
            "ORDER BY ObjSchlPos")
    End Sub
    ''' <summary>
    ''' Target keys at ObjMonStatNeu; the result is the table that receives the copied keys.
    ''' </summary>
    Private Sub SchlObjNeuSelect()
        ObjNeuSchlData = ObjNeuSchlCon.abfrageAusführen(
            "SELECT *  FROM ObjSchlDaten  " &
            "WHERE ObjSchlObjNr = " & ObjNrNeu & " AND DATEVALUE('" & ObjMonStatNeu & "') " &
            " BETWEEN ObjSchlAbdatum AND ObjSchlBisdatum " &
            "ORDER BY ObjSchlPos")
    End Sub
    ''' <summary>
    ''' Copies position and key number, sets ObjSchlSumme and ObjSchlAutoNeuKalk to 0, and uses the
    ''' same validity window as the postings.
    ''' </summary>
    Private Function SchlÜbernahme() As Boolean
        Try
            lblProgress.Text = "Schlüssel werden übernommen"
            progBar.Maximum = ObjSchlData.Rows.Count - 1
            progBar.Value = 0

            For i = 0 To ObjSchlData.Rows.Count - 1
                Dim row As DataRow = ObjNeuSchlData.NewRow()
                With row
                    .Item("ObjSchlObjNr") = ObjNrNeu
                    .Item("ObjSchlPos") = ObjSchlData.Rows(i)("ObjSchlPos")
                    .Item("ObjSchlSchlNr") = ObjSchlData.Rows(i)("ObjSchlSchlNr")
                    .Item("ObjSchlAbDatum") = ObjMonStatNeu
                    .Item("ObjSchlBisDatum") = CDate("31.12.2099")
                    .Item("ObjSchlSumme") = 0
                    .Item("ObjSchlAutoNeuKalk") = 0
                End With
                ObjNeuSchlData.Rows.Add(row)
                ObjNeuSchlCon.update()
                progBar.PerformStep()
            Next
            Return True
        Catch ex As Exception
            err.ProgrammName = err.DllName & " in SchlÜbernahme"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Scans ObjBuKonto1 to ObjBuKonto33 on the source row and returns False at the first non-null
    ''' field; if only ObjBuKonto5 is set, it returns False at i = 5. A column that does not exist
    ''' throws, and the empty Catch counts it as empty.
    ''' </summary>
    Private Function AlleKntLeer() As Boolean
        For i = 1 To 33
            Dim feldname As String = "ObjBuKonto" & i.ToString
            Try
                If OoData.Rows(0).IsNull(feldname) = False Then Return False
            Catch
            End Try
        Next
        Return True
    End Function
    ''' <summary>
    ''' For each of the 33 fields, copies the source value or writes "" where the source is null;
    ''' missing columns are skipped silently. The cost centre is copied only if the source has one,
    ''' otherwise the target keeps its own.
    ''' </summary>
    Private Function KntÜbernahme() As Boolean
        Try
            lblProgress.Text = "Konten werden übernommen"
            progBar.Value = 0
            ObjNeuSelect() ' hole den neuen Satz
            For i = 1 To 33
                Dim feldname = "ObjBuKonto" & i.ToString
                Try
                    If OoData.Rows(0).IsNull(feldname) Then
                        ObjNeuData.Rows(0)(feldname) = ""
                    Else
                        ObjNeuData.Rows(0)(feldname) = OoData.Rows(0)(feldname)
                    End If
                Catch
                End Try
            Next
            If OoData.Rows(0).IsNull("ObjKostenStelle") = False Then
                ObjNeuData.Rows(0)("ObjKostenStelle") = OoData.Rows(0)("ObjKostenStelle")
            End If

            ' Ends any pending edit on the binding for ObjNeuData before the row is written back.
            Me.BindingContext(ObjNeuData).EndCurrentEdit()
            ObjNeuCon.update()
            ' No steps are counted here, so the bar jumps to whatever Maximum the previous section
            ' or the designer left.
            progBar.Value = progBar.Maximum
            Return True
        Catch ex As Exception
            err.ProgrammName = err.DllName & " in KntÜbernahme"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Takes every assignment row of the source, with no date window and no ordering.
    ''' </summary>
    Private Sub BkKntÜbVonSelect()
        ObjKntZuordData = ObjKntZuordCon.abfrageAusführen("SELECT * FROM ObjKontenZuord " &
                                                          " WHERE OkObjNr = " & ÜbernVonObjNr)
    End Sub
    ''' <summary>
    ''' The target's assignment rows; the result is the table that receives the copies.
    ''' </summary>
    Private Sub BkKntObjNeuSelect()
        ObjNeuKntZuordData = ObjNeuKntZuordCon.abfrageAusführen("SELECT * FROM ObjKontenZuord " &
            " WHERE OkObjNr = " & ObjNrNeu)
    End Sub
    ''' <summary>
    ''' Unlike postings and keys, amounts and billing dates are copied unchanged; only
    ''' OkPosAuslassen is reset to 0. Each row is written as soon as it is added.
    ''' </summary>
    Private Function BkKntÜbernahme() As Boolean
        Try
            lblProgress.Text = "Bk-Konten werden übernommen"
            progBar.Maximum = ObjKntZuordData.Rows.Count - 1
            progBar.Value = 0

            For i = 0 To ObjKntZuordData.Rows.Count - 1
                Dim row As DataRow = ObjNeuKntZuordData.NewRow()
                With row
                    .Item("OkObjNr") = ObjNrNeu
                    .Item("OkPos") = ObjKntZuordData.Rows(i)("OkPos")
                    .Item("OkPos2") = ObjKntZuordData.Rows(i)("OkPos2")
                    .Item("OkPosArt") = ObjKntZuordData.Rows(i)("OkPosArt")
                    .Item("OkKontoNr00v") = ObjKntZuordData.Rows(i)("OkKontoNr00v")
                    .Item("OkKontoNr00s") = ObjKntZuordData.Rows(i)("OkKontoNr00s")
                    .Item("OkKontoNr10v") = ObjKntZuordData.Rows(i)("OkKontoNr10v")
                    .Item("OkKontoNr10s") = ObjKntZuordData.Rows(i)("OkKontoNr10s")
                    .Item("OkKontoNr20v") = ObjKntZuordData.Rows(i)("OkKontoNr20v")
                    .Item("OkKontoNr20s") = ObjKntZuordData.Rows(i)("OkKontoNr20s")
                    .Item("OkKontoNr99v") = ObjKntZuordData.Rows(i)("OkKontoNr99v")
                    .Item("OkKontoNr99s") = ObjKntZuordData.Rows(i)("OkKontoNr99s")
                    .Item("OkBetrag") = ObjKntZuordData.Rows(i)("OkBetrag")
                    .Item("OkBetrag2") = ObjKntZuordData.Rows(i)("OkBetrag2")
                    .Item("OkAbrVonDatum") = ObjKntZuordData.Rows(i)("OkAbrVonDatum")
                    .Item("OkAbrBisDatum") = ObjKntZuordData.Rows(i)("OkAbrBisDatum")
                    .Item("OkPosAuslassen") = 0
                End With
                ObjNeuKntZuordData.Rows.Add(row)
                ObjNeuKntZuordCon.update()
                progBar.PerformStep()
            Next
            Return True
        Catch ex As Exception
            err.ProgrammName = err.DllName & " in BkKntÜbernahme"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Keeps postings from being copied without keys. Postings carry ObjPoSchlPos, and keys are
    ''' copied with their ObjSchlPos.
    ''' </summary>
    Private Sub chkPo_CheckedChanged(sender As Object, e As EventArgs) Handles chkPo.CheckedChanged
        If chkPo.Checked = True Then chkSchl.Checked = True
    End Sub
    ''' <summary>
    ''' Clearing keys while postings are checked also clears postings, so chkPo is never left
    ''' checked alone.
    ''' </summary>
    Private Sub chkSchl_CheckedChanged(sender As Object, e As EventArgs) Handles chkSchl.CheckedChanged
        If chkPo.Checked = True And chkSchl.Checked = False Then chkPo.Checked = False
    End Sub
End Class
