' Shows one house-owner record at a time and fills the dependent per-year grids and selection
' boxes whenever the current record changes. HeSelect loads all owners into HeData, and
' DataBindingSetzen binds the text boxes to its columns. DatenSatzSuchen finds a row by object and
' owner number, moves the BindingContext and DataPosition there, and calls DatensatzÄndern.
' DatensatzÄndern reads that row, loads the object through ObjSelect, and then runs the three grid
' fillers, which need ObjData, HeBeiblData and HeBeiblSuche to be loaded. Most data methods catch
' their exceptions and pass them to err.VbStandardFehler along with their own name.
Partial Public Class frmHeStamm
    Inherits quariRa.hvwStandardForm

    Private hvwMsgBox As New quariRa.sylavoMessageBox

    Private HeCon As New hvwDBCon.hvwDBConNET                           ' mit Haupttabelle Hauseigentümer ODBC Connection aufbauen
    Private ObjCon As New hvwDBCon.hvwDBConNET                          ' Objekttabelle ODBC Connection erzeugen
    ''' <summary>
    ''' Index into HeData.Rows used by DatensatzÄndern and the grid fillers. It is set only by
    ''' DatenSatzSuchen, from the position in a view sorted by HeObjNr and HeHeNr, so it matches the
    ''' table row only while HeData keeps that same order.
    ''' </summary>
    Dim DataPosition As Integer = 0                                     ' hier ist die Tabellenposition

    Private BaCon As New hvwDBCon.hvwDBConNET
    Private FaCon As New hvwDBCon.hvwDBConNET
    Private HeBeiblCon As New hvwDBCon.hvwDBConNET                  ' Connection für Anbindung der Beteiligung an Hauseigentümer

    Private GroßRepCon As New hvwDBCon.hvwDBConNET                  ' Connection zur Anzeige der Komponente GroßRep
    Private InstandCon As New hvwDBCon.hvwDBConNET                  ' Connection zur Anzeige der Komponente Instand
    Private HerstellCon As New hvwDBCon.hvwDBConNET                 ' Connection zur Anzeige der Komponente Herstell
    Private InstandsetzungCon As New hvwDBCon.hvwDBConNET           ' Instandsetzungserkärungen Instand
    Private RücklagenCon As New hvwDBCon.hvwDBConNET                ' Instandsetzungserkärungen Rücklage
    Private InstandsetzungCon_Check As New hvwDBCon.hvwDBConNET     ' Instandsetzungserkärungen Instand
    Private RücklagenCon_Check As New hvwDBCon.hvwDBConNET          ' Instandsetzungserkärungen Rücklage

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Closes all twelve connections of the form, closing the dependent ones first and HeCon last.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen()
        RücklagenCon.schließen()                             ' lesen Rücklagen
        RücklagenCon_Check.schließen()                       ' lesen Rücklagen
        InstandCon.schließen()                               ' lesen Instand
        InstandsetzungCon.schließen()                        ' lesen Instandsetzungen
        InstandsetzungCon_Check.schließen()                  ' lesen Instandsetzungen
        HerstellCon.schließen()                              ' lesen Herstell
        GroßRepCon.schließen()                               ' lesen Herstell
        HeBeiblCon.schließen()
        FaCon.schließen()
        BaCon.schließen()
        ObjCon.schließen()
        HeCon.schließen()
    End Sub

    ''' <summary>
    ''' Only HeCon is closed on Disposed; the other connections are closed through
    ''' DatenbankenSchließen.
    ''' </summary>
    Private Sub Me_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        HeCon.schließen()
    End Sub

    Private Sub frm_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' diese Prozedur wird immer dann aufgerufen, wenn sich die Sichtbarkeit des Formulars geändert hat
        ' für das einfache Schließen und anschließende Öffnen des Formulars mit demselben Satz, sobald das Formular geladen wurde
        If Not Visible Then Exit Sub
        ' For example, with ObjektNummer 12 and HeNummer 3, the fields become "12" and "3" and the
        ' search loads that owner. Resetting the flag stops a later re-show from loading the
        ' record again.
        If FormAufrufVonEinemTab = True And Info.ObjektNummer > 0 Then        ' es wurde ein Objekt im Masken-Modus vorgeladen
            SelObjNr.Text = Info.ObjektNummer.ToString
            SelHeNr.Text = Info.HeNummer.ToString
            SelObjNr_Leave(Nothing, Nothing)
            DatenSatzSuchen()
            FormAufrufVonEinemTab = False
        End If
    End Sub

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Try
            ' The base init runs before the DLL name is set, so an error inside it is reported
            ' without that name.
            MyBase.init(nf)                             ' Info initialisieren
            Info = nf
            err.DllName = "hvwHeStamm"            ' DLL-Name für Fehlermeldungen

        Catch ex As Exception
            err.ProgrammName = "frmHeStamm, in init"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Loads every owner row sorted by object and owner number. DatenSatzSuchen relies on this
    ''' order to use view positions as table indexes. An empty table only triggers the notice, and
    ''' the record methods then exit early on Rows.Count = 0.
    ''' </summary>
    Private Sub HeSelect()
        Try
            HeData = HeCon.abfrageAusführen("SELECT * FROM HauseigentümerDaten ORDER BY HeObjNr, HeHeNr ASC")
            If HeData.Rows.Count = 0 Then
                MsgBox("Hinweis: der Datenbestand ""Hauseigentümer"" ist komplett leer." + vbCrLf + vbCrLf +
                       "Sie müssen zuerst einen Hauseigentümer anlegen, bevor Sie irgendeine andere Aktivität durchführen können. " + vbCrLf +
                       "Falls es auch noch kein Objekt gibt, beginnen Sie bitte damit, ein neues Objekt im Objekt-Stamm anzulegen. ",
                       MsgBoxStyle.Information, "Hinweis auf leeren Datenbestand")
            End If

        Catch ex As Exception
            err.ProgrammName = "frmHeStamm, in HeSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Refreshes everything that depends on the row at DataPosition. The order matters: ObjSelect
    ''' must run before the grid fillers, which read ObjData.Rows(0).
    ''' </summary>
    Private Sub DatensatzÄndern()
        ' in Abhängigkeit vom Suchsatz
        ' Datensatz gesucht, Offset ist übertragen
        ' alle DB-Connections, Datentabellen sind klar,
        ' --> Kund kommunizieren
        '     ==> neue Daten lesen
        '         neue Daten einstellen
        ' Achtung: Sync nach repositionieren neu machen
        If HeData.Rows.Count = 0 Then Exit Sub
        Dim AdrNr As Integer                        ' temporärer String für Übergabe an Fremddatenbanken
        Try
            ' An AdrNr that is DBNull or not numeric makes TryParse fail, so 0 is passed to the
            ' address label.
            If Integer.TryParse(HeData.Rows(DataPosition).Item("AdrNr").ToString, AdrNr) = False Then AdrNr = 0
            SelObjNr.Text = HeData.Rows(DataPosition).Item("HeObjNr")
            SelHeNr.Text = HeData.Rows(DataPosition).Item("HeHeNr")

            lblAdressenObjekt.AdressNummer = AdrNr                                          ' Adressenobjekt laden mit Adressnummer
            lblHeName.Text = lblAdressenObjekt.AdressName                                   ' Namen übergeben

            ' The e-mail text box is bound to HeData, so it already shows the current row, because
            ' DatenSatzSuchen moves the BindingContext before calling this method.
            If inpHeEmail.Text <> "" Then                                                   ' wenn Email da ist, dann senden möglich
                MenuBar.Items("mnuEmail").Enabled = True
            Else
                MenuBar.Items("mnuEmail").Enabled = False
            End If

#Region "Finanzamtzuordnung:  ComboBox cmbHeFaNr"
            FinanzAmtAuswahl()                                                                      ' cmbHeFaNr-ChangeEvent steuert jetzt Nummer und Name                '20181027
#End Region

            ObjSelect(CInt(SelObjNr.Text))

            ' These keep the last record shown successfully; DatenSatzSuchen restores them when a
            ' search finds nothing.
            AltHeNr = CInt(SelHeNr.Text)
            AltObjNr = CInt(SelObjNr.Text)
            ''Grid mit XE's füllen
            gridGroßrepFüllen()
            gridInstandFüllen()
            gridHerstellFüllen()

            ''Grid mit Instandsetzungserklärungen füllen
            gridInstandsetzungFüllen()
            gridRücklagenFüllen()

            ' A DBNull column selects index 0; otherwise the stored number is used directly as the
            ' index, and a value outside the item range throws into the catch below.
            cmbNeuGroßrep.SelectedIndex = IIf(IsDBNull(HeData.Rows(DataPosition).Item("HeNeueGrossrepJN")) = True, 0, HeData.Rows(DataPosition).Item("HeNeueGrossrepJN"))

            ''Initialisierung cmbHeAfaArt
            cmbHeAfaArt.SelectedIndex = IIf(IsDBNull(HeData.Rows(DataPosition).Item("HeAfaArt")) = True, 0, HeData.Rows(DataPosition).Item("HeAfaArt"))

            ' 20160921
            cmbRücklageVeranlagungsjahr.SelectedIndex = CInt(IIf(IsDBNull(HeData.Rows(DataPosition).Item("HeNeueRücklJN")) = True, 0, HeData.Rows(DataPosition).Item("HeNeueRücklJN")))

            ' jetzt die neu eingeführte Checkbox behandeln
            cmbNeuInstandS.SelectedIndex = CInt(IIf(IsDBNull(HeData.Rows(DataPosition).Item("HeNeueInstandsJN")) = True, 0, HeData.Rows(DataPosition).Item("HeNeueInstandsJN")))

            ' Databases without the column still load; the combo then keeps its previous index,
            ' and the warning appears on every record change.
            If HeData.Columns.Contains("HeVersteuerungsKz") Then
                cmbVersteuerungsKz.SelectedIndex = CInt(IIf(IsDBNull(HeData.Rows(DataPosition).Item("HeVersteuerungsKz")) = True, 0, HeData.Rows(DataPosition).Item("HeVersteuerungsKz")))
            Else
                MessageBox.Show("Es fehlt das Datenbankupdate 57! Installieren Sie das fehlende Update bitte über den Menüpunkt 'Hilfe' - 'Datenbankupdates einspielen' - 'Update57' auswählen - 'Update starten' bestätigen.", "Datenbankupdate", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        Catch ex As Exception                                                                                                               'R1217
            err.ProgrammName = "frmHeStamm, in DatensatzÄndern"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub ObjSelect(ByVal ObjNr As Integer)
        Try
            ' ObjData holds the rows whose ObjNummer equals ObjNr; the grid fillers read only the
            ' first one.
            ObjData = ObjCon.abfrageAusführen("SELECT * FROM ObjDaten WHERE ObjNummer = " & ObjNr)

        Catch ex As Exception
            err.ProgrammName = "frmHeStamm, in ObjSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub DatenSatzSuchen()
        Try
            If HeData.Rows.Count = 0 Then Exit Sub

            ' A fresh view sorted on both keys lets Find look up the composite key taken from the
            ' two selection text boxes.
            Dim ds As New DataView(HeData)
            ds.Sort = "HeObjNr, HeHeNr"
            Dim p As Integer = ds.Find({SelObjNr.Text, SelHeNr.Text})                           ' Datensatz suchen mit Objektnummer und Hauseigentümernummer
            ' If no row matches, the tooltip shows for 5000 ms and the fields revert to AltObjNr
            ' and AltHeNr, so the form still shows the previous record unchanged.
            If p < 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde kein Hauseigentümer unter dieser Auswahl gefunden.", ToolTipIcon.Info)
                SelHeNr.Text = CStr(AltHeNr)
                SelObjNr.Text = CStr(AltObjNr)
                Exit Sub
            End If
            IsValidObjHe()
            ' Moving the BindingContext updates all bound controls; DataPosition then lets
            ' DatensatzÄndern read the same row directly by index.
            BindingContext(HeData).Position = p
            DataPosition = p
            DatensatzÄndern()

        Catch ex As Exception
            err.ProgrammName = "frmHeStamm, in DatensatzSuchen"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    Private Sub DataBindingSetzen()
        Try
            ' Each binding is cleared before it is added, because adding a second binding for the
            ' same property of a control throws, and this method may run more than once.
            lblAdrNr.DataBindings.Clear()
            lblAdrNr.DataBindings.Add("Text", HeData, "AdrNr")                          ' EinstellZahl-Routine übernimmt Zahl im richtigen Format

            ' Only direct children are visited, and the column name is the control name without
            ' its first three characters, so "inpHeEmail" binds to "HeEmail". A name with no
            ' matching column throws, and the remaining controls are left unbound.
            For Each c As Control In TabPage1.Controls
                If TypeOf c Is TextBox Then
                    c.DataBindings.Clear()
                    c.DataBindings.Add("Text", HeData, c.Name.Substring(3))
                    ' Zahlenübergabe Fehler bei Verschiebung geprüft, eingestellt und getestet!
                End If
            Next c

            For Each c As Control In GroupBox1.Controls
                If TypeOf c Is TextBox Then
                    c.DataBindings.Clear()
                    c.DataBindings.Add("Text", HeData, c.Name.Substring(3))
                    ' Zahlenübergabe Fehler bei Verschiebung geprüft, eingestellt und getestet!
                End If
            Next c

            For Each c As Control In TabPage2.Controls
                If TypeOf c Is TextBox Then

                    c.DataBindings.Clear()
                    c.DataBindings.Add("Text", HeData, c.Name.Substring(3))
                    ' Zahlenübergabe Fehler bei Verschiebung geprüft, eingestellt und getestet!
                End If
            Next c
            For Each c As Control In TabPage4.Controls
                If TypeOf c Is TextBox Then
                    c.DataBindings.Clear()
                    c.DataBindings.Add("Text", HeData, c.Name.Substring(3))
                    ' Zahlenübergabe Fehler bei Verschiebung geprüft, eingestellt und getestet!
                End If
            Next c

            cmbHeAnredeSymbol.DataBindings.Clear()
            ' The salutation is stored as an integer and bound straight to SelectedIndex.
            cmbHeAnredeSymbol.DataBindings.Add("SelectedIndex", HeData, "HeAnredeSymbol")

            chkMailVersand.DataBindings.Clear()
            ' The e-mail flag column drives the check box's Checked state.
            chkMailVersand.DataBindings.Add("Checked", HeData, "HeEmailVersandJN")

        Catch ex As Exception
            err.ProgrammName = "frmHeStamm, in DataBindingSetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lists the object's yearly sums for expense type 1, with columns for running number, year,
    ''' amount and the owner's participation flag from HeBeiblJahresDaten.
    ''' </summary>
    Private Sub gridGroßrepFüllen()
        Try
            ' Reading ObjData.Rows(0) throws when ObjSelect found no object row, so the catch runs
            ' before the grid is cleared.
            Dim MaxZF As Integer = ObjData.Rows(0)("ObjLtztBeiblJahr")                          ' Suche Jahreszeile der größten Zukunftsfreundlichkeit
            grdGroßrep.Rows.Clear()                                                     ' Grid solides Datengrid
            GroßRepData = GroßRepCon.abfrageAusführen("SELECT * from ObjBeiblJahresSummen WHERE BeiblObjNr = " & HeData.Rows(DataPosition).Item("HeObjNr") & " AND BeiblAufwArt = " & "1" & " ORDER BY BeiblJahr ")
            ' Without sums, the grid stays cleared and no scroll position is set.
            If GroßRepData.Rows.Count = 0 Then Exit Sub

            colGroßrepReperatur.DefaultCellStyle.Format = "##,##0.00"                   ' als Geld formatieren
            Dim Jahr As Integer
            Dim Betrag As Decimal
            Dim text As String
            Dim HeNr As Integer = CInt(HeData.Rows(DataPosition).Item("HeHeNr"))                    ' Hauseigentümernummer
            Dim ObjNr As Integer = CInt(HeData.Rows(DataPosition).Item("HeObjNr"))                  ' Objektnummer
            Dim da2 As Integer
            Dim fila As Integer = 1
            For Each dr As DataRow In GroßRepData.Rows                                  '
                Jahr = dr.Item("BeiblJahr")
                ' Format rounds to two decimals under the current culture before the value is
                ' converted back to Decimal, so for example 1234.567 becomes 1234.57.
                Betrag = Format(dr.Item("BeiblBetrag"), "##,##0.00")
                ' HeBeiblSuche must be sorted by the four columns in this key order (object,
                ' owner, type 1, year) for Find to work. A negative result means the owner has no
                ' participation row for that year.
                da2 = HeBeiblSuche.Find({CStr(ObjNr), CStr(HeNr), CStr(1), CStr(Jahr)})                             ' in the filtered view find the records
                If da2 < 0 Then                                                             ' wenn die Beteiligungsnummer nicht gefunden wurde, nix vermerken
                    text = ""
                Else
                    ' If the found flag is null, the participation table and its view are reloaded
                    ' and the flag is read again at the same index da2. This relies on the ORDER
                    ' BY matching the view sort.
                    If HeBeiblData.Rows(da2).IsNull("HeBeiblJN") Then
                        HeBeiblData = HeBeiblCon.abfrageAusführen("SELECT * FROM HeBeiblJahresDaten ORDER BY HeBeiblObjNr, HeBeiblHeNr, HeBeiblAufwArt, HeBeiblJahr")
                        HeBeiblSuche = New DataView(HeBeiblData)
                        HeBeiblSuche.Sort = "HeBeiblObjNr, HeBeiblHeNr, HeBeiblAufwArt, HeBeiblJahr"
                    End If
                    text = HeBeiblData.Rows(da2).Item("HeBeiblJN").ToString
                End If
                ' fila numbers the rows from 1; the integers become strings because the row is a
                ' String array.
                Dim row() As String = {fila, Jahr, Format(Betrag, "#,##0.00"), text}
                grdGroßrep.Rows.Add(row)
                fila = fila + 1
            Next
            ' Rows come in ascending BeiblJahr order, so this scrolls to the latest year.
            grdGroßrep.FirstDisplayedScrollingRowIndex = grdGroßrep.RowCount - 1

        Catch ex As Exception
            err.ProgrammName = "frmHeStamm, in gridGroßRepFüllen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub gridInstandFüllen()
        Try
            Dim MaxZF As Integer = ObjData.Rows(0)("ObjLtztBeiblJahr")                          ' Suche Jahreszeile der größten Zukunftsfreundlichkeit
            grdInstandh.Rows.Clear()
            ' This uses the same procedure as the type-1 grid, but for expense type 3, filling
            ' grdInstandh.
            InstandData = InstandCon.abfrageAusführen("SELECT * from ObjBeiblJahresSummen WHERE BeiblObjNr = " & HeData.Rows(DataPosition).Item("HeObjNr") & " AND BeiblAufwArt = " & "3" & " ORDER BY BeiblJahr ")
            If InstandData.Rows.Count = 0 Then Exit Sub
            ' eigentlicher Schleifenbeginn

            colInstandHaltung.DefaultCellStyle.Format = "##,##0.00"                             ' als Geld formatieren
            Dim Jahr As Integer
            Dim Betrag As Decimal
            Dim text As String
            Dim HeNr As Integer = CInt(HeData.Rows(DataPosition).Item("HeHeNr"))                    ' Hauseigentümernummer
            Dim ObjNr As Integer = CInt(HeData.Rows(DataPosition).Item("HeObjNr"))                  ' Objektnummer
            Dim da2 As Integer
            Dim fila As Integer = 1
            For Each dr As DataRow In InstandData.Rows
                Jahr = dr.Item("BeiblJahr")
                Betrag = Format(dr.Item("BeiblBetrag"), "##,##0.00")
                ' The key uses type 3 so that it matches the participation rows of this grid's
                ' expense type.
                da2 = HeBeiblSuche.Find({CStr(ObjNr), CStr(HeNr), CStr(3), CStr(Jahr)})                                 ' Hauseigentümer Beteiligungsdatensatz suchen                                       ' in the filtered view find the records
                If da2 < 0 Then                                                                 ' wenn die Beteiligungsnummer nicht gefunden wurde, nix vermerken
                    text = ""
                Else
                    ' A null flag reloads the participation data in the same way as in
                    ' gridGroßrepFüllen, and da2 is reused on the new table.
                    If HeBeiblData.Rows(da2).IsNull("HeBeiblJN") Then
                        HeBeiblData = HeBeiblCon.abfrageAusführen("SELECT * FROM HeBeiblJahresDaten ORDER BY HeBeiblObjNr, HeBeiblHeNr, HeBeiblAufwArt, HeBeiblJahr")
                        HeBeiblSuche = New DataView(HeBeiblData)
                        HeBeiblSuche.Sort = "HeBeiblObjNr, HeBeiblHeNr, HeBeiblAufwArt, HeBeiblJahr"
                    End If
                    text = HeBeiblData.Rows(da2).Item("HeBeiblJN").ToString
                End If
                Dim row() As String = {fila, Jahr, Format(Betrag, "#,##0.00"), text}
                grdInstandh.Rows.Add(row)
                fila = fila + 1
            Next
            ' Scrolls to the last row, which is the latest year.
            grdInstandh.FirstDisplayedScrollingRowIndex = grdInstandh.RowCount - 1

        Catch ex As Exception
            err.ProgrammName = "frmHeStamm, in gridInstandFüllen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub gridHerstellFüllen()
        Try
            Dim MaxZF As Integer = ObjData.Rows(0)("ObjLtztBeiblJahr")                          ' Suche Jahreszeile der größten Zukunftsfreundlichkeit
            grdHerstell.Rows.Clear()
            ' Expense type 4 additionally shows the depreciation years for each sum row.
            HerstellData = HerstellCon.abfrageAusführen("SELECT * from ObjBeiblJahresSummen WHERE BeiblObjNr = " & HeData.Rows(DataPosition).Item("HeObjNr") & " AND BeiblAufwArt = " & "4" & " ORDER BY BeiblJahr ")
            If HerstellData.Rows.Count = 0 Then Exit Sub

            ' eigentlicher Schleifenbeginn
            Dim Jahr As Integer
            Dim Betrag, AfaJahre As Decimal
            Dim text As String
            Dim HeNr As Integer = CInt(HeData.Rows(DataPosition).Item("HeHeNr"))                    ' Hauseigentümernummer
            Dim ObjNr As Integer = CInt(HeData.Rows(DataPosition).Item("HeObjNr"))                  ' Objektnummer
            Dim da2 As Integer
            Dim fila As Integer = 1
            For Each dr As DataRow In HerstellData.Rows
                Jahr = dr.Item("BeiblJahr")
                Betrag = Format(dr.Item("BeiblBetrag"), "##,##0.00")

                ' A DBNull in BeiblAfaJahre is shown as 0 in the grid.
                If IsDBNull(dr.Item("BeiblAfaJahre")) = False Then                              'Spalte in Altobjekten noch nicht vorhanden erst bei Neuanlage 20120822
                    AfaJahre = dr.Item("BeiblAfaJahre")
                Else
                    AfaJahre = 0
                End If

                ' The key uses type 4, so only participation rows of this expense type are
                ' matched.
                da2 = HeBeiblSuche.Find({CStr(ObjNr), CStr(HeNr), CStr(4), CStr(Jahr)})                     ' in the filtered view find the records
                If da2 < 0 Then                                                     ' wenn die Beteiligungsnummer nicht gefunden wurde, nix vermerken
                    text = ""
                Else
                    If HeBeiblData.Rows(da2).IsNull("HeBeiblJN") Then
                        HeBeiblData = HeBeiblCon.abfrageAusführen("SELECT * FROM HeBeiblJahresDaten ORDER BY HeBeiblObjNr, HeBeiblHeNr, HeBeiblAufwArt, HeBeiblJahr")
                        HeBeiblSuche = New DataView(HeBeiblData)
                        HeBeiblSuche.Sort = "HeBeiblObjNr, HeBeiblHeNr, HeBeiblAufwArt, HeBeiblJahr"
                    End If
                    text = HeBeiblData.Rows(da2).Item("HeBeiblJN").ToString
                End If
                ' This grid has five columns, with AfaJahre placed between the amount and the
                ' participation flag.
                Dim row() As String = {fila, Jahr, Format(Betrag, "#,##0.00"), AfaJahre, text}
                grdHerstell.Rows.Add(row)
                fila = fila + 1
            Next
            ' As in the other grids, the view scrolls to the latest year.
            grdHerstell.FirstDisplayedScrollingRowIndex = grdHerstell.RowCount - 1

        Catch ex As Exception
            err.ProgrammName = "frmHeStamm, in gridHerstellFüllen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

End Class
