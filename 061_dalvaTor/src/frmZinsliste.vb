' Prepares data for the Zinsliste report and opens the List & Label designer on it. On load, the
' form creates its database connections, fills the Posten combo box and sets the option check
' boxes from the AllgEinstellungen table. Any missing settings rows are created there.
' Designer_Click validates the date input and configures BeAuswahl according to the selection mode
' and chkSubBn. It then fetches the Be rows and calls BuildTabelle. After that it reads the
' Übergabe tables, adds header variables, relates the tables in a DataSet by ObjNr and DruckIndex,
' and starts Design on Zinsliste.lst.
Imports System.Data.SqlClient
Imports sylavoDBCon.CDBVerbindung
Imports sylavoAuswahlhilfen.CAuswahlhilfen
Imports sylavoAllgError.CError
Imports combit.ListLabel24
Imports combit.ListLabel24.Scripting

Partial Public Class frmZinsliste
    Inherits quariRa.hvwStandardForm

    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar
    Friend WithEvents DruckStarten As System.Windows.Forms.Button
    Friend WithEvents BeAuswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents inpMonAuswahl As InputFeld.InputField
    Friend WithEvents rdPeriode As System.Windows.Forms.RadioButton
    Friend WithEvents rdMonAuswahl As System.Windows.Forms.RadioButton
    Friend WithEvents chkSubBn As System.Windows.Forms.CheckBox
    Friend WithEvents inpPeriodeBis As InputFeld.InputField
    Friend WithEvents inpPeriodeVon As InputFeld.InputField
    Friend WithEvents chkPoNr As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Table from funktionen.MandSelect; only its first row is read, for the header variables, so
    ''' it must hold at least one row when the designer is started.
    ''' </summary>
    Private MaData As DataTable
    ''' <summary>
    ''' Passed to BeAuswahl.getTable; Designer_Click reads them only after SetAuswDatumsWerte has
    ''' run.
    ''' </summary>
    Private PeriodeVon, PeriodeBis As Date
    ''' <summary>
    ''' Set to True by Designer_Click before the data is fetched and built.
    ''' </summary>
    Private bIndesign As Boolean


    ''' <summary>
    ''' This code only reads this and AnzahlLeerstehungen, as the report variables
    ''' ObjektLeerstehungssumme and AnzahlLeerstehungen.
    ''' </summary>
    Private BttoLeerstehungsSum As Decimal
    Private AnzahlLeerstehungen As Integer

    ''' <summary>
    ''' Result of BeAuswahl.getTable; Nothing aborts the run, and its row count becomes the progress
    ''' bar maximum.
    ''' </summary>
    Private BeData As DataTable
    ''' <summary>
    ''' All seven Übergabe tables go into a new DataSet on each designer run; a DataTable can belong
    ''' to only one DataSet at a time.
    ''' </summary>
    Private ÜbergabeTabelleObj As DataTable      'Tabellen zur Übergabe an Etiketten
    Private ÜbergabeTabelleBe As DataTable
    Private ÜbergabeTabelleVo As DataTable
    Private ÜbergabeTabelleObjSumme As DataTable
    Private ÜbergabeTabelleObjSummeVo As DataTable
    Private ÜbergabeTabelleMietstat As DataTable    'Datentabelle mit allen ermittelten Werten
    Private ÜbergabeTabelleBeExcel As DataTable

    ''' <summary>
    ''' Reset to False by Designer_Click and passed to the report as VermieterZinsliste.
    ''' </summary>
    Private vermieterDruck As Boolean

    ''' <summary>
    ''' EinstData stays bound to EinstCon so that EinstCon.update can store settings rows added in
    ''' EinstellungLaden.
    ''' </summary>
    Private EinstCon As hvwDBCon.hvwDBConNET
    Private EinstData As DataTable
    ' Die Tabellen der Zinsliste eines Objekts für seine PDF-Datei
    Private PDFÜbergabeTabelleObj, PDFÜbergabeTabelleBe, PDFÜbergabeTabelleVo, PDFÜbergabeTabelleObjSumme, PDFÜbergabeTabelleObjSummeVo, PDFÜbergabeTabelleMietstat As DataTable

    Private Sub frmZinsliste_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            err.DllName = "dalvaTor"
            setMenu(False)
            addMenuBarItem("AuswahlHilfe_Posten", "Auswahlhilfe Posten", "")
            MenuBar.Items("AuswahlHilfe_Posten").Enabled = False
            AddHandler MenuBar.Items("AuswahlHilfe_Posten").Click, AddressOf PostenAuswahlhilfe
            ' The handlers are attached here, before rdMonStatus is ticked at the end of the load,
            ' so that first check runs RadioHandler for the initial mode.
            For Each rd In {rdMonStatus, rdMonAuswahl, rdPeriode}
                AddHandler rd.CheckedChanged, AddressOf RadioHandler
            Next
            ' All five connections use the same client database path.
            EinstCon = New hvwDBCon.hvwDBConNET With {.pfad = Info.HvDbPfadMand}
            OpCon = New hvwDBCon.hvwDBConNET With {.pfad = Info.HvDbPfadMand}
            SchlCon = New hvwDBCon.hvwDBConNET With {.pfad = Info.HvDbPfadMand}
            HlpCon = New hvwDBCon.hvwDBConNET With {.pfad = Info.HvDbPfadMand}
            PoCon = New hvwDBCon.hvwDBConNET With {.pfad = Info.HvDbPfadMand}
            ' Formate der Schlüsselwerte nach ihrer Anzahl Dezimalstellen (2, 3, sonst 1)
            Maske = New List(Of String) From {"", "#,##0.00####", "#,##0.00", "#,##0.000"}
            MaData = funktionen.MandSelect(Info)
            ' PoSelect runs before the loop below, which reads PoData.
            PoSelect()
            For Each po As DataRow In PoData.Rows
                cmbPostenNr.Items.Add(po("PoNr").ToString)
            Next
            ' With no Posten rows the combo box stays without a selection.
            If cmbPostenNr.Items.Count > 0 Then cmbPostenNr.SelectedIndex = 0
            EinstellungLaden()
            BeAuswahl.init(Info)
            rdMonStatus.Checked = True
            ' Only user number 0 gets the designer buttons.
            Designer.Visible = (Info.UserNr = 0)
            cmdLeererDesigner.Visible = (Info.UserNr = 0)
        Catch ex As Exception
            err.ProgrammName = "frmZinsliste, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the options of the list from the settings (1 = ticked); a setting not yet stored is created unticked.
    ''' </summary>
    Private Sub EinstellungLaden()
        Try
            ' Maps each settings number to its check box. The IN list of the query below must hold
            ' the same numbers; otherwise a stored value is not read and a second row with value 0
            ' is added.
            Dim Optionen As New Dictionary(Of Integer, CheckBox) From {{10, chkNurSummen}, {12, chkPoNr}, {13, chkVersandAdresse}, {201, chkSeperatInfo}, {204, chkLeerBefr}, {410, chkEinAuszugdatum},
                {601, chkWEGNutzfl}, {602, chkAntNutzfl}, {603, chkRechDuplikat}, {604, chkGesamtFl}, {610, chkÜbergabedatum}, {611, chkMietstatistik}, {612, chkPreisProQM}}
            EinstData = EinstCon.abfrageAusführen("SELECT * FROM AllgEinstellungen WHERE AllgEinstNr IN (10, 12, 13, 201, 204, 410, 601, 602, 603, 604, 610, 611, 612)")
            ' Rows.Find needs this primary key; without it Find throws instead of searching.
            EinstData.PrimaryKey = {EinstData.Columns("AllgEinstNr")}
            For Each o In Optionen
                If EinstData.Rows.Find(o.Key) Is Nothing Then
                    Dim neu As DataRow = EinstData.NewRow
                    neu("AllgEinstNr") = o.Key
                    neu("AllgEinstWert") = 0
                    ' The new row's text is "Zinsliste " followed by the check box caption, and
                    ' its value is 0, so a new option starts unticked.
                    neu("AllgEinstText") = "Zinsliste " & o.Value.Text
                    EinstData.Rows.Add(neu)
                End If
            Next
            EinstCon.update()
            For Each o In Optionen
                ' Val turns the stored text into a number. For example, "1" gives 1 and the box is
                ' ticked, while "0" or non-numeric text gives 0 and it stays clear.
                o.Value.Checked = Val(EinstData.Rows.Find(o.Key)("AllgEinstWert").ToString) <> 0
            Next
        Catch ex As Exception
            err.ProgrammName = "frmZinsliste, in EinstellungLaden"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub PostenAuswahlhilfe()
        Using hilfe As New hvwAuswahlhilfen.frmPosten
            hilfe.init(Info)
            hilfe.ShowDialog()
            ' Only a positive number is copied, so 0 from the dialog leaves the combo box text
            ' unchanged.
            If hilfe.ausgewählteNummer > 0 Then cmbPostenNr.Text = hilfe.ausgewählteNummer.ToString
        End Using
    End Sub

#Region "Verarbeitung"


    Private Sub Designer_Click(sender As Object, e As EventArgs) Handles Designer.Click
        ' This Try catches only ListLabelException; any other exception leaves the method.
        Try

            ' This path always reports VermieterZinsliste as False.
            vermieterDruck = False

            If DatumPrüfen() = False Then Exit Sub

            bIndesign = True

            BeAuswahl.b0erFlag = False

            If BeAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.rbtZinsliste Then
                BeAuswahl.bZinsliste = True
            Else
                BeAuswahl.bZinsliste = False
            End If

            lblProgress.Text = "Beginne Verarbeitung..."

            ' On an invalid date the method returns before SetAuswDatumsWerte, so PeriodeVon and
            ' PeriodeBis are not set from bad input.
            If rdMonAuswahl.Checked = True Then
                If IsDate(inpMonAuswahl.Text) = False Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde kein gültiger Auswahlmonat eingegeben.", ToolTipIcon.Error)
                    DruckStarten.Text = "Verarbeitung starten"
                    Exit Sub
                End If
            End If

            If rdPeriode.Checked = True Then
                ' Or evaluates both IsDate calls; either invalid date stops the run.
                If Not IsDate(inpPeriodeVon.Text) Or Not IsDate(inpPeriodeBis.Text) Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde keine gültige Periodenauswahl eingegeben.", ToolTipIcon.Error)
                    DruckStarten.Text = "Verarbeitung starten"
                    Exit Sub
                End If
            End If

            SetAuswDatumsWerte()


            ' There are three setups. Without sub tenants, the Bn columns are used and the period
            ' is passed. With sub tenants, the SubBn columns are used without dates. In
            ' rbtBNrAskReport mode, BestandnehmerDaten is used with AdrNr or SubAdrNr and the
            ' period.
            If BeAuswahl.AuswahlArt <> AuswahlObjBeBn.Auswahl.EAuswahlArt.rbtBNrAskReport Then

                If Not chkSubBn.Checked Then
                    BeAuswahl.SubBn = False
                    BeAuswahl.TabellenBezeichner = "BestandnehmerDaten"
                    BeAuswahl.BeBezeichner = "BnBeNr"
                    BeAuswahl.ObjBezeichner = "BnObjNr"
                    ' SelectBuilderNachAdressNr is called after the identifiers are set and before
                    ' getTable in each of the three branches.
                    SelectBuilderNachAdressNr()
                    BeData = BeAuswahl.getTable(PeriodeVon, PeriodeBis, Nothing)
                Else
                    BeAuswahl.SubBn = True
                    BeAuswahl.TabellenBezeichner = "SubBestandnehmerDaten"
                    BeAuswahl.BeBezeichner = "SubBnBeNr"
                    BeAuswahl.ObjBezeichner = "SubBnObjNr"
                    SelectBuilderNachAdressNr()
                    BeData = BeAuswahl.getTable(Nothing, Nothing, Nothing)
                End If

            Else
                BeAuswahl.SubBn = chkSubBn.Checked
                BeAuswahl.TabellenBezeichner = "BestandnehmerDaten"
                BeAuswahl.ObjBezeichner = "AdrNr"
                If chkSubBn.Checked = True Then BeAuswahl.ObjBezeichner = "SubAdrNr"
                SelectBuilderNachAdressNr()
                BeData = BeAuswahl.getTable(PeriodeVon, PeriodeBis, Nothing)
            End If

            If BeData Is Nothing Then
                DruckStarten.Text = "Verarbeitung starten"
                Exit Sub
            End If


            BuildTabelle()

            ' Maximum follows the fetched row count, and Value restarts at 0 for this run.
            progBar.Maximum = BeData.Rows.Count


            progBar.Value = 0

            ' bDruckAbbrechen is checked once, after BuildTabelle has returned.
            If bDruckAbbrechen Then
                Info.NotifyService.ShowBalloonTip(5000, "Abbruch", "Druck wurde vom Benutzer abgebrochen.", ToolTipIcon.Info)
                Exit Sub
            End If

            ' Without object rows there is nothing to design, so the run stops with a notice.
            If ÜbergabeTabelleObj.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                Exit Sub
            End If

            Application.DoEvents()

            Info.ListLabel.Variables.Add("MandantName1", MaData.Rows(0)("MandName"))
            Info.ListLabel.Variables.Add("MandantName2", MaData.Rows(0)("MandName2"))
            Info.ListLabel.Variables.Add("MandantName3", MaData.Rows(0)("MandName3"))
            Info.ListLabel.Variables.Add("MandantAnschrift", MaData.Rows(0)("MandAnschrift"))

            Info.ListLabel.Variables.Add("ObjektLeerstehungssumme", BttoLeerstehungsSum)
            Info.ListLabel.Variables.Add("AnzahlLeerstehungen", AnzahlLeerstehungen)
            ' True only in rbtBNrAskReport mode.
            Info.ListLabel.Variables.Add("DruckNachAdrNr", (BeAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.rbtBNrAskReport))

            Dim strNationMandant As String = ""
            ' OrElse skips the comparison with "" when the value is DBNull. For example, nation
            ' "X", Plz "12345" and Ort "Ort" give "X-12345 Ort"; without a nation the result is
            ' "12345 Ort".
            If IsDBNull(MaData.Rows(0)("MandNation")) OrElse MaData.Rows(0)("MandNation") = "" Then
                strNationMandant = ""
            Else
                strNationMandant = MaData.Rows(0)("MandNation") & "-"
            End If

            Info.ListLabel.Variables.Add("MandantZusatzAnschrift", strNationMandant & MaData.Rows(0)("MandPlz") & " " & MaData.Rows(0)("MandOrt"))
            Info.ListLabel.Variables.Add("PoNrAnzeige", chkPoNr.Checked)
            Info.ListLabel.Variables.Add("ObjNummerFormat", GlobaleProperties.HvwProperties.hvwProperties.ObjNummerForListLabel)
            Info.ListLabel.Variables.Add("VermieterZinsliste", vermieterDruck)

            ' ToTable returns a sorted copy that replaces the field. It is this copy that is added
            ' to the DataSet and used in Verbindung5.
            Dim dataview As DataView = New DataView(ÜbergabeTabelleObjSummeVo)
            dataview.Sort = "Bezeichnung, Mwst, ObjNr"
            ÜbergabeTabelleObjSummeVo = dataview.ToTable

            'zunächst Beziehungen angeben
            Dim dsÜbergabe As New DataSet

            ' All tables must be in the DataSet before the relations below can join their columns.
            dsÜbergabe.Tables.Add(ÜbergabeTabelleObj)            'Verknüpft mit Bestandnehmer und Vo.Zahl (Unterbericht)
            dsÜbergabe.Tables.Add(ÜbergabeTabelleBe)             'Verknüpft mit Voraus-Steuer (Unterbericht)
            dsÜbergabe.Tables.Add(ÜbergabeTabelleVo)
            dsÜbergabe.Tables.Add(ÜbergabeTabelleObjSummeVo)     'Verknüpft mit Voraus-Steuer (Unterbericht)
            dsÜbergabe.Tables.Add(ÜbergabeTabelleMietstat)
            dsÜbergabe.Tables.Add(ÜbergabeTabelleObjSumme)       'Verknüpft nur mit Gc-Summe (Unterbericht)
            dsÜbergabe.Tables.Add(ÜbergabeTabelleBeExcel)

            ' Establish the relations between the datatables.
            dsÜbergabe.Relations.Add("Verbindung1", ÜbergabeTabelleObj.Columns("ObjNr"), ÜbergabeTabelleBe.Columns("ObjNr"), False)
            ' As with the other relations, the last argument False creates no constraints, so
            ' child rows without a matching parent or duplicate parent keys do not throw.
            dsÜbergabe.Relations.Add("Verbindung2", ÜbergabeTabelleBe.Columns("DruckIndex"), ÜbergabeTabelleVo.Columns("DruckIndex"), False)
            dsÜbergabe.Relations.Add("Verbindung3", ÜbergabeTabelleObj.Columns("ObjNr"), ÜbergabeTabelleObjSumme.Columns("ObjNr"), False)
            dsÜbergabe.Relations.Add("Verbindung4", ÜbergabeTabelleObj.Columns("ObjNr"), ÜbergabeTabelleMietstat.Columns("ObjNr"), False)
            dsÜbergabe.Relations.Add("Verbindung5", ÜbergabeTabelleObjSumme.Columns("ObjNr"), ÜbergabeTabelleObjSummeVo.Columns("ObjNr"), False)


            ' List & Label Data Binding: set DataSet here
            Info.ListLabel.SetDataBinding(dsÜbergabe)

            Application.DoEvents()

            ' The designer edits the Zinsliste.lst file under the template path.
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates" & "\Zinsliste.lst"

            Application.DoEvents()

            ' FileAlsoNew lets the designer open the project even when the file does not yet
            ' exist.
            Info.ListLabel.AutoProjectType = combit.ListLabel24.LlProject.List Or combit.ListLabel24.LlProject.FileAlsoNew

            Application.DoEvents()


            Try
                ' An ObjectDisposedException from Design is swallowed, so the method then ends
                ' without a message.
                Info.ListLabel.Design()
            Catch ex As ObjectDisposedException

            End Try


        Catch ex2 As ListLabelException
            ' Catching a List & Label exception lets you handle errors efficiently, either Try...Catch or On Error GoTo can be used here.
            MessageBox.Show("Information: " & ex2.Message & vbCr & vbLf & "This information was generated by a List & Label custom exception.", _
             "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try




    End Sub


#End Region


End Class
