' Provides a dialog that either creates a new row in the AdressStamm table or edits an existing
' one, depending on whether the caller set NeuNummer to a positive number before showing it. On
' load, edit mode binds every control whose name starts with "inp" to the loaded row, while new
' mode computes the next free address number and optionally pre-fills address parts from AdrObj.
' The OK button validates the required fields, appends a row in new mode, commits pending edits,
' persists through AdrCon and closes. AdrObj carries address parts into the form and, after a new
' entry, back out.
Imports System.Windows.Forms
Imports hvwAllgError

Public Class frmNeuAnlage : Inherits quariRa.hvwStandardForm
    ''' <summary>
    ''' A positive value on entry selects edit mode for that address number; otherwise it receives
    ''' the next free number.
    ''' </summary>
    Public NeuNummer As Integer = -1
    ''' <summary>
    ''' Only read in edit mode, where True disables all address-part inputs.
    ''' </summary>
    Public BnLock As Boolean = False
    Dim AdrCon As New hvwDBCon.hvwDBConNET
    Dim AdrData As DataTable
    ''' <summary>
    ''' Optional input from the caller: its non-blank parts pre-fill and lock the inputs. A new
    ''' entry also writes its saved parts back here.
    ''' </summary>
    Public AdrObj As AdressObjekt
    Dim EditMode As Boolean = False

    Public Class AdressObjekt
        Public Strasse As String = ""
        Public Block As String = ""
        Public Stiege As String = ""
        Public Stock As String = ""
        Public TuerNr As String = ""
        Public PLZ As String = ""
        Public Ort As String = ""
    End Class
    ''' <summary>
    ''' Runs on every visibility change as well as on close, so the connection is closed each time
    ''' the form is hidden or shown.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles MyBase.VisibleChanged, MyBase.FormClosed
        AdrCon.schließen()
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click

        Try
            ' The number is recomputed only if it is still negative here, because Load normally
            ' assigns it already.
            If NeuNummer < 0 Then
                AdrCon.pfad = Info.HvDbPfadMand
                ' 999999 is excluded from the maximum, so with stored numbers 5 and 999999 the
                ' next number is 6; an empty table gives DBNull and therefore 1.
                AdrData = AdrCon.abfrageAusführen("SELECT MAX(AdrNummer) AS Maximum FROM AdressStamm WHERE AdrNummer <> 999999")
                With AdrData.Rows(0)
                    If IsDBNull(.Item("Maximum")) Then
                        NeuNummer = 1
                    Else
                        NeuNummer = .Item("Maximum") + 1
                    End If
                End With
            End If

            ' Überprüfen von im Sinne einer zweckgebundenen Adresse sinnvollen Angaben
            If FelderCheck() = False Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde keine gültige Adresse angegeben. Bitte ergänzen Sie die Angaben.", ToolTipIcon.Warning)
                Exit Sub
            End If
            ' Edit mode needs no row work because the inputs are bound to AdrData, and
            ' EndCurrentEdit below pushes their values.
            If EditMode = True Then
            Else
                ' Reloads the full table so the new row is added to a table with all AdressStamm
                ' columns.
                AdrData = AdrCon.abfrageAusführen("SELECT * FROM AdressStamm")
                Dim ODataRow As DataRow = AdrData.NewRow
                With ODataRow
                    .Item("AdrNummer") = NeuNummer
                    .Item("AdrName") = inpADRName.Text
                    .Item("AdrName2") = inpADRName2.Text
                    .Item("AdrName3") = inpADRName3.Text
                    .Item("AdrStrasse") = inpADRStrasse.Text
                    .Item("AdrBlock") = inpADRBlock.Text
                    .Item("AdrStiege") = inpADRStiege.Text
                    .Item("AdrStock") = inpADRStock.Text
                    .Item("AdrTuerNr") = inpADRTuerNr.Text
                    .Item("AdrEmail") = inpADREmail.Text
                    .Item("AdrTelefonNr") = inpADRTelefonNr.Text
                    .Item("AdrFaxNr") = inpADRFaxNr.Text
                    .Item("AdrMobilNr") = inpADRMobilNr.Text
                    .Item("AdrHomepage") = inpADRHomepage.Text
                    .Item("AdrPlz") = inpADRPlz.Text
                    .Item("AdrOrt") = inpADROrt.Text
                    ' Stores the combo index, which matches the entry order built in Load.
                    .Item("AdrAnredeSymbol") = cmbAdrAnredeSymbol.SelectedIndex
                    If AdrObj Is Nothing Then
                        AdrObj = New AdressObjekt
                    End If
                    ' Copies the stored address parts back so the caller can read what was saved.
                    AdrObj.TuerNr = .Item("AdrTuerNr")
                    AdrObj.Stiege = .Item("AdrStiege")
                    AdrObj.Stock = .Item("AdrStock")
                    AdrObj.Block = .Item("AdrBlock")
                    AdrObj.Strasse = .Item("AdrStrasse")
                    AdrObj.PLZ = .Item("AdrPlz")
                    AdrObj.Ort = .Item("AdrOrt")
                End With
                AdrData.Rows.Add(ODataRow)
            End If
            ' Commits any binding edit still pending before AdrCon.update persists the data.
            Me.BindingContext(AdrData).EndCurrentEdit()
            AdrCon.update()
            Me.Close()

        Catch ex As Exception
            err.ProgrammName = "frmNeuAnlage, in OK_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Checks street, name, city and postcode in that order and flags only the first failing field.
    ''' Marks are cleared only when all pass, so an earlier mark can stay visible. The postcode must
    ''' be numeric: "1010" passes, while "A-1010" and an empty box fail.
    ''' </summary>
    Private Function FelderCheck() As Boolean
        If inpADRStrasse.Text.Length = 0 Then
            ErrorProvider.SetError(Me.inpADRStrasse, "Bitte Adresse angeben.")
            Return False
        ElseIf inpADRName.Text.Length = 0 Then
            ErrorProvider.SetError(Me.inpADRName, "Bitte Name angeben.")
            Return False
        ElseIf inpADROrt.Text.Length = 0 Then
            ErrorProvider.SetError(Me.inpADROrt, "Bitte Ort angeben.")
            Return False
        ElseIf IsNumeric(inpADRPlz.Text) = False Then
            ErrorProvider.SetError(Me.inpADRPlz, "Bitte Postleitzahl angeben.")
            Return False
        End If
        ErrorProvider.Clear()
        Return True
    End Function

    Private Sub frmNeuAnlage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        err.DllName = "hvwAdressStamm"
        Try
            ToolBar.Visible = False ' Da das Form nur einmal und immer nur modal aufgerufen werden kann werden Toolbars und Menüs nicht angezeigt
            MenuBar.Visible = False
            '---- ComboBox Befüllung -----
            Dim OData As DataTable = funktionen.MandSelect(Info)
            With OData
                ' Looks up column positions so the loop can read 21 consecutive pairs by ordinal
                ' (offsets 0 to 20), each shown as "short / long" salutation.
                Dim cAnredeSymbol As Integer = .Columns("MandAnr0").Ordinal
                Dim cAnredeSymbolKurz As Integer = .Columns("MandAnrKurz0").Ordinal
                Dim i As Integer = 0
                Do
                    cmbAdrAnredeSymbol.Items.Add(.Rows(0).Item(cAnredeSymbolKurz + i) & "  /  " & .Rows(0).Item(cAnredeSymbol + i))
                    i += 1
                Loop Until i > 20
            End With
            If NeuNummer > 0 Then
                '==== Bearbeiten einer vorhandenen Adresse =====
                Me.Text = "Adresse bearbeiten..."
                AdrCon.pfad = Info.HvDbPfadMand
                AdrData = AdrCon.abfrageAusführen("SELECT * FROM AdressStamm WHERE AdrNummer = " & NeuNummer)
                ' Only controls placed directly on the form are bound. The prefix is cut from the
                ' name, so inpADRName binds to the ADRName column, which the DataTable matches to
                ' AdrName without regard to case.
                For Each OControl As Control In Me.Controls
                    If OControl.Name.StartsWith("inp") Then
                        OControl.DataBindings.Clear()
                        OControl.DataBindings.Add("Text", AdrData, OControl.Name.Substring(3), False, DataSourceUpdateMode.OnValidation)
                    End If
                Next
                cmbAdrAnredeSymbol.DataBindings.Clear()
                ' Formatting is on with 0 as the null value, so a row without a salutation shows
                ' the first entry.
                cmbAdrAnredeSymbol.DataBindings.Add("SelectedIndex", AdrData, "AdrAnredeSymbol", True, _
                                                    DataSourceUpdateMode.OnPropertyChanged, 0)
                Label1.Text = "Bearbeitete AdrNr.:"
                lblAdressNr.Text = NeuNummer
                EditMode = True
                If BnLock = True Then
                    inpADRStrasse.Enabled = False
                    inpADRStiege.Enabled = False
                    inpADRStock.Enabled = False
                    inpADRBlock.Enabled = False
                    inpADRTuerNr.Enabled = False
                    inpADRPlz.Enabled = False
                    inpADROrt.Enabled = False
                End If

                ' Edit mode leaves here, so the AdrObj pre-fill below applies only to new entries.
                Exit Sub
            Else
                Me.Text = "Neue Adresse anlegen..."
                cmbAdrAnredeSymbol.SelectedIndex = 0
                AdrCon.pfad = Info.HvDbPfadMand
                AdrData = AdrCon.abfrageAusführen("SELECT MAX(AdrNummer) AS Maximum FROM AdressStamm WHERE AdrNummer <> 999999")
                With AdrData.Rows(0)
                    If IsDBNull(.Item("Maximum")) Then
                        NeuNummer = 1
                    Else
                        NeuNummer = .Item("Maximum") + 1
                    End If
                End With
                lblAdressNr.Text = NeuNummer
            End If
            If AdrObj Is Nothing Then Exit Sub ' Wird AdrObj als Objekt vom übergebenden Form an dieses übergeben?
            inpADRStrasse.Text = AdrObj.Strasse
            inpADRBlock.Text = AdrObj.Block
            inpADRStiege.Text = AdrObj.Stiege
            inpADRStock.Text = AdrObj.Stock
            inpADRTuerNr.Text = AdrObj.TuerNr
            inpADRPlz.Text = AdrObj.PLZ
            inpADROrt.Text = AdrObj.Ort
            ' Parts supplied by the caller cannot be changed; blank ones stay editable.
            If Trim(inpADRStrasse.Text) <> "" Then inpADRStrasse.Enabled = False
            If Trim(inpADRBlock.Text) <> "" Then inpADRBlock.Enabled = False
            If Trim(inpADRStiege.Text) <> "" Then inpADRStiege.Enabled = False
            If Trim(inpADRStock.Text) <> "" Then inpADRStock.Enabled = False
            If Trim(inpADRTuerNr.Text) <> "" Then inpADRTuerNr.Enabled = False
            If Trim(inpADRPlz.Text) <> "" Then inpADRPlz.Enabled = False
            If Trim(inpADROrt.Text) <> "" Then inpADROrt.Enabled = False
        Catch ex As Exception
            err.ProgrammName = "frmNeuAnlage, in formload"
            err.VbStandardFehler(ex)
        End Try
    End Sub

End Class
