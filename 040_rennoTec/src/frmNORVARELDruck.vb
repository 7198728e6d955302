' Windows form that prepares NORVAREL Excel evaluations for the current client's objects. On load
' it lists the objects, presets the month, and picks an Excel template and an output path from
' NorvarelDiaArt. The confirm button then runs the matching evaluation routine. Each count method
' loads one query into the shared BEData table, passes it straight to ZähleBestände and stores the
' returned number in its own anz field. Every count overwrites BEData, so a query and its
' ZähleBestände call must run back to back. Date-checked counts compare against stichtagDatum,
' which StichtagBestimmen derives from the month field, and Info.MandantNummer decides which unit
' kinds (BeArt) several counters include.
Imports hvwDBCon
Imports sylavoAllgError
Imports quariRa
Imports combit.ListLabel24

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmNORVARELDruck
    Inherits quariRa.hvwStandardForm


    '##### VARIABLEN DEKLARATION  #####
    Private anzDienstwohnungen As Integer
    Private anzMietwohnungen As Integer
    Private anzLeerstehungen As Integer


    Private anzWohnungenGes As Integer

    Private aige As Integer
    Private anzGarage As Integer
    Private anzGarageHeiz As Integer
    Private anzCarport As Integer
    Private anzStellplatz As Integer
    Private anzBuero As Integer
    Private anzLokal As Integer
    Private anzMagazin As Integer
    Private anzOrdi As Integer
    Private anzSonst As Integer
    Private anzPacht As Integer
    Private anzGarPa As Integer

    Private anzKatA As Integer
    Private anzKatB As Integer
    Private anzKatC As Integer
    Private anzKatD As Integer
    Private anzKatN As Integer

    Private qmDienst As Decimal
    Private qmMiet As Decimal
    Private qmLeer As Decimal
    Private qmBuero As Decimal
    Private qmLokal As Decimal
    Private qmMagazin As Decimal
    Private qmOrdi As Decimal
    Private qmSonst As Decimal
    Private qmPacht As Decimal
    Private qmGarPa As Decimal

    ''' <summary>
    ''' Filled in Load with 18 texts, so the index equals the BeArt code plus one extra Pacht slot.
    ''' </summary>
    Private BeArt() As String
    Private DetSumme() As Integer
    Private DetSummeqm() As Double
    Private DetLeer() As Double
    Private DetLeerSum() As Double
    Private DetLeerSumqm() As Double


    Private sonstORstell As Integer

    Private qmSumme As Double
    Private qmSummeDienst As Double
    Private qmSummeLeer As Double
    Private qmSummeMiet As Double
    Private qmSummeGes As Double
    Private qmSummeBuero As Double
    Private qmSummeLokal As Double
    Private qmSummeMagazin As Double
    Private qmSummeOrdi As Double
    Private qmSummeSonst As Double
    Private qmSummePacht As Double
    Private qmSummeGarPa As Double

    Private anzNeuvergaben As Integer
    Private anzRückgaben As Integer
    Private anzTausch As Integer

    ''' <summary>
    ''' Cut-off day as short-date text; LeerCount uses IsDate on it to tell whether
    ''' StichtagBestimmen has run yet.
    ''' </summary>
    Private stichtag As String
    ''' <summary>
    ''' Same cut-off as a DateTime with no time part; ZähleBestände passes it as both bounds to
    ''' chkDate.
    ''' </summary>
    Private stichtagDatum As DateTime

    'Für Farbe und Format
    Dim zeile As Integer
    Dim spalte As Integer
    ''' <summary>
    ''' Written by ZähleBestände for each row; after a count it holds the result for the last row
    ''' checked.
    ''' </summary>
    Dim retwert As Integer


    ' Prozentuale Auswertung: the occupancy (Auslastung) of the objects in percent.
    Public Enum NorvarelDiagrammArt
        JahrAusw
        EinzelAusw
        PrBez
        NeuRück
        ''' <summary>
        ''' Alias with the same value as PrBez (2), so both names pick the Auslastung template and
        ''' the AuslastungAuswertung branch.
        ''' </summary>
        Auslastung = PrBez
    End Enum

    ''' <summary>
    ''' Must be set before the form loads, because Load picks the template by it; a value outside 0
    ''' to 3 makes the template array index fail and lands in Load's error handler.
    ''' </summary>
    Public NorvarelDiaArt As NorvarelDiagrammArt

    Private excelTemplateDateiPfad As String
    Private excelNewFileDateiPfad As String


    ''' <summary>
    ''' Shared result table that every count method replaces with its own query result before
    ''' calling ZähleBestände.
    ''' </summary>
    Private BEData As DataTable
    Private BECon As New hvwDBConNET


    Private BeData2 As DataTable
    Private BeCon2 As New hvwDBConNET


    Private AeData As DataTable
    Private AeCon As New hvwDBConNET

    Private SchlData As DataTable
    Private SchlCon As New hvwDBConNET

    Private OOData As DataTable ' #### Bestandnehmerdaten OberObjekt
    Private OOCon As New hvwDBConNET


    Private istObjektGültig As Boolean
    Private qmSchlGesSummeObj As Double

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.


    End Sub

    Private Sub frmNORVARELDruck_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ToolBar.Visible = False
            err.DllName = "rennoTec"
            ' Only these three connections get the client database path here; the other connection
            ' fields keep whatever path they start with.
            For Each con As hvwDBConNET In {BECon, SchlCon, OOCon}
                con.pfad = Info.HvDbPfadMand
            Next
            ' Unit kinds 0 to 16 by their code; 17 stands for BeArt 4 with BeTypus 6.
            Dim felder As New clsAllgDictionaryFelder
            BeArt = Enumerable.Range(0, 17).Select(Function(i) felder.GetBeArtText(i)).Concat({"Pacht"}).ToArray()
            ' Client 2 lists all objects on the first sheet, client 1 gives each object its own sheet.
            ObjDatenSelect()
            ' Object numbers in the row order of OOData, as loaded by ObjDatenSelect just above.
            Dim objekte As List(Of Integer) = OOData.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("ObjNummer"))).ToList()
            objNummernInWorksheetsMandant2 = objekte.ToLookup(Function(o) 1)
            ' The key is the first position of the number plus one, so the first object goes on
            ' sheet 1 and the third on sheet 3; a duplicated number shares the sheet of its first
            ' occurrence.
            objNummernInWorksheetsMandant1 = objekte.ToLookup(Function(o) objekte.IndexOf(o) + 1)
            lblInfoText.Text = String.Join(", ", objekte)
            ' StichtagBestimmen later reads this field, so a month the user types here replaces
            ' the preset cut-off month.
            inpDatum.Text = Format(Info.Monatsstatus, "MM.yyyy")
            lblMonatsstatus.Text = "Monatsstatus: " & inpDatum.Text
            ' The index follows the enum value, with JahrAusw 0, EinzelAusw 1, PrBez/Auslastung 2
            ' and NeuRück 3.
            Dim vorlage As String = {"NORVAREL Jahresauswertung", "NORVAREL Einzelauswertung", "NORVAREL Auslastung", "NORVAREL Neuvergabe"}(NorvarelDiaArt)
            excelTemplateDateiPfad = Info.HvDbPfadTemplate & "\Templates\" & vorlage & ".xlsx"
            ' The temp path is joined straight to the name, so it must end with a path separator.
            inpFileName.Text = Info.HvDbPfadTemp & vorlage & ".xlsx"
        Catch ex As Exception
            ' Any failure while loading is reported through the shared error object under this
            ' name, and the form still opens.
            err.ProgrammName = "frmNORVARELDruck, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub cmdFileSpeichern_Click(sender As Object, e As EventArgs) Handles cmdFileSpeichern.Click
        SaveFileDialog.FileName = inpFileName.Text
        ' Cancelling the dialog leaves the previous path unchanged.
        If SaveFileDialog.ShowDialog() = DialogResult.OK Then inpFileName.Text = SaveFileDialog.FileName
    End Sub

    Private Sub DruckStarten_Click(sender As Object, e As EventArgs) Handles DruckStarten.Click
        ' The path is read when the button is clicked, so edits made in the field after loading
        ' are used.
        excelNewFileDateiPfad = inpFileName.Text
        ' PrBez needs no case of its own, since it equals Auslastung.
        Select Case NorvarelDiaArt
            Case NorvarelDiagrammArt.JahrAusw : JahresAuswertung()
            Case NorvarelDiagrammArt.EinzelAusw : EinzelAuswertung()
            Case NorvarelDiagrammArt.Auslastung : AuslastungAuswertung()
            Case NorvarelDiagrammArt.NeuRück : NeuvergabeAuswertung()
        End Select
    End Sub

    ''' <summary>
    ''' Worksheet number to object numbers for client 2, where every object maps to sheet 1.
    ''' </summary>
    Private objNummernInWorksheetsMandant2 As ILookup(Of Integer, Integer)
    ''' <summary>
    ''' Worksheet number to object numbers for client 1, with one object per sheet.
    ''' </summary>
    Private objNummernInWorksheetsMandant1 As ILookup(Of Integer, Integer)

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs in Finally, so the base form is disposed even if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNORVARELDruck))
        Me.cmdFileSpeichern = New System.Windows.Forms.Button()
        Me.inpFileName = New InputFeld.InputField()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.DruckStarten = New System.Windows.Forms.Button()
        Me.lblMonatsstatus = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblInfoText = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.inpDatum = New InputFeld.InputField()
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ImageStream = CType(resources.GetObject("imgToolstrip.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgToolstrip.Images.SetKeyName(0, "Addnew.png")
        Me.imgToolstrip.Images.SetKeyName(1, "DeleteDS.png")
        Me.imgToolstrip.Images.SetKeyName(2, "Speichern.png")
        Me.imgToolstrip.Images.SetKeyName(3, "FirstDS.png")
        Me.imgToolstrip.Images.SetKeyName(4, "PrevDS.png")
        Me.imgToolstrip.Images.SetKeyName(5, "NextDS.png")
        Me.imgToolstrip.Images.SetKeyName(6, "LastDS.png")
        Me.imgToolstrip.Images.SetKeyName(7, "AuswahlHilfe.png")
        Me.imgToolstrip.Images.SetKeyName(8, "ok.png")
        '
        'cmdFileSpeichern
        '
        Me.cmdFileSpeichern.Location = New System.Drawing.Point(592, 312)
        Me.cmdFileSpeichern.Name = "cmdFileSpeichern"
        Me.cmdFileSpeichern.Size = New System.Drawing.Size(21, 20)
        Me.cmdFileSpeichern.TabIndex = 100014
        Me.cmdFileSpeichern.Text = "..."
        Me.cmdFileSpeichern.UseVisualStyleBackColor = True
        '
        'inpFileName
        '
        Me.inpFileName.AnzDezimalzahlen = 0
        Me.inpFileName.BearbNummer = 0
        Me.inpFileName.Fehlermeldungen = False
        Me.inpFileName.FeldType = CType(20, InputFeld.InputField.EFeldType)
        Me.inpFileName.KeinMinus = False
        Me.inpFileName.KeinTausendPkt = False
        Me.inpFileName.Location = New System.Drawing.Point(136, 313)
        Me.inpFileName.MaxWert = 200.0R
        Me.inpFileName.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpFileName.Name = "inpFileName"
        Me.inpFileName.NullerDatumMitBuchungsJahr = 0
        Me.inpFileName.oldWert = Nothing
        Me.inpFileName.Size = New System.Drawing.Size(450, 20)
        Me.inpFileName.TabIndex = 100013
        Me.inpFileName.WertVorStellen = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(40, 316)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(73, 13)
        Me.Label4.TabIndex = 100012
        Me.Label4.Text = "Ausgabepfad:"
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(40, 362)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(135, 13)
        Me.lblProgress.TabIndex = 100011
        Me.lblProgress.Text = "Status: Warte auf Beginn..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(42, 378)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(460, 21)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 100010
        '
        'DruckStarten
        '
        Me.DruckStarten.Location = New System.Drawing.Point(508, 362)
        Me.DruckStarten.Name = "DruckStarten"
        Me.DruckStarten.Size = New System.Drawing.Size(105, 37)
        Me.DruckStarten.TabIndex = 100008
        Me.DruckStarten.Text = "Bestätigen"
        Me.DruckStarten.UseVisualStyleBackColor = True
        '
        'lblMonatsstatus
        '
        Me.lblMonatsstatus.AutoSize = True
        Me.lblMonatsstatus.Location = New System.Drawing.Point(484, 83)
        Me.lblMonatsstatus.Name = "lblMonatsstatus"
        Me.lblMonatsstatus.Size = New System.Drawing.Size(73, 13)
        Me.lblMonatsstatus.TabIndex = 100015
        Me.lblMonatsstatus.Text = "Monatsstatus:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(40, 83)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(106, 13)
        Me.Label2.TabIndex = 100016
        Me.Label2.Text = "PV Bestandsobjekte:"
        '
        'lblInfoText
        '
        Me.lblInfoText.Location = New System.Drawing.Point(40, 116)
        Me.lblInfoText.Name = "lblInfoText"
        Me.lblInfoText.Size = New System.Drawing.Size(573, 128)
        Me.lblInfoText.TabIndex = 100017
        Me.lblInfoText.Text = "#INFOTEXT#"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(40, 271)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(83, 13)
        Me.Label5.TabIndex = 100018
        Me.Label5.Text = "Auswahl Monat:"
        '
        'inpDatum
        '
        Me.inpDatum.AnzDezimalzahlen = 0
        Me.inpDatum.BearbNummer = 0
        Me.inpDatum.Fehlermeldungen = False
        Me.inpDatum.FeldType = CType(15, InputFeld.InputField.EFeldType)
        Me.inpDatum.KeinMinus = False
        Me.inpDatum.KeinTausendPkt = False
        Me.inpDatum.Location = New System.Drawing.Point(136, 264)
        Me.inpDatum.MaxWert = 200.0R
        Me.inpDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpDatum.Name = "inpDatum"
        Me.inpDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpDatum.oldWert = Nothing
        Me.inpDatum.Size = New System.Drawing.Size(85, 20)
        Me.inpDatum.TabIndex = 100019
        Me.inpDatum.WertVorStellen = False
        '
        'frmNORVARELDruck
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(652, 431)
        Me.Controls.Add(Me.inpDatum)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblInfoText)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblMonatsstatus)
        Me.Controls.Add(Me.cmdFileSpeichern)
        Me.Controls.Add(Me.inpFileName)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.DruckStarten)
        Me.Name = "frmNORVARELDruck"
        Me.Text = "frmNORVARELDruck"
        Me.Controls.SetChildIndex(Me.DruckStarten, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.inpFileName, 0)
        Me.Controls.SetChildIndex(Me.cmdFileSpeichern, 0)
        Me.Controls.SetChildIndex(Me.lblMonatsstatus, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.lblInfoText, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.inpDatum, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdFileSpeichern As Button
    Friend WithEvents inpFileName As InputFeld.InputField
    Friend WithEvents Label4 As Label
    Friend WithEvents lblProgress As Label
    Friend WithEvents progBar As ProgressBar
    Friend WithEvents DruckStarten As Button
    Friend WithEvents lblMonatsstatus As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents lblInfoText As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents inpDatum As InputFeld.InputField
    Friend WithEvents SaveFileDialog As SaveFileDialog

    Private Function ZähleBestände(objNr As Integer, Optional mitRetwertCheck As Boolean = True) As Integer

        ' If CheckObjGültigDate rejects the object for the cut-off, both modes return 0 without
        ' reading BEData.
        If Not CheckObjGültigDate(objNr) Then Return 0
        If Not mitRetwertCheck Then

            ' Without the check every loaded row counts, whatever its move-in and move-out dates
            ' are.
            Return BEData.Rows.Count

        End If

        Dim anzahlWohnungsEinheiten As Integer = 0

        For Each datR As DataRow In BEData.Rows
            ' Move-in and move-out dates of the row are compared with a range that starts and ends
            ' on the cut-off day.
            retwert = funktionen.chkDate(CDate(datR("BnBezugsDatum")), CDate(datR("BnAuszugsDatum")), stichtagDatum, stichtagDatum)
            ' Only a result above 12 counts the row; any other chkDate result skips it.
            If retwert > 12 Then
                anzahlWohnungsEinheiten += 1
            End If
        Next

        Return anzahlWohnungsEinheiten

    End Function

    ''' <summary>
    ''' Bestimmung des Stichtags anhand des Monats.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub StichtagBestimmen()

        ' ##### Berechnung des Stichtags
        If Not IsDate("01." + inpDatum.Text) Then Exit Sub

        ' The month text such as MM.yyyy becomes 01.MM.yyyy; the day funktionen.dhLastDayinMonth
        ' returns for that date is the cut-off.
        Dim tmpStichtag As DateTime = funktionen.dhLastDayinMonth(CDate("01." + inpDatum.Text))

        ' If the month text is not a valid date, the method has already left, and stichtag and
        ' stichtagDatum keep their earlier values.
        stichtag = tmpStichtag.ToShortDateString()
        ' Round-tripping through the short-date string drops any time part, so comparisons work on
        ' whole days.
        stichtagDatum = CDate(tmpStichtag.ToShortDateString())

    End Sub

    ''' <summary>
    ''' Dienstwohnungen zählen (Mandant 2, Objektabhängig)
    ''' </summary>
    ''' <param name="objNr"></param>
    ''' <remarks></remarks>
    Private Sub DienstwohnungCount(objNr As Integer)

        ' Joins units with tenants of the object, keeping BeArt 0 or 5 with a PersNr, aktpas = -1,
        ' a name without LEER and AdrNr above 0.
        BEData = BECon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten INNER JOIN BestandnehmerDaten
                                                    ON (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) 
                                                    AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr) 
                                                    WHERE (BestandnehmerDaten.BnObjNr = " & objNr & ") 
                                                    AND (BeArt = 5 OR BeArt = 0) 
                                                    AND PersNr IS NOT NULL AND aktpas = -1 
                                                    AND (ucase(BnName) NOT Like '%LEER%' AND AdrNr > 0) 
                                                    ORDER BY BnObjNr, BnBeNr, BnBnNr;")
        ' Counts with the date check, so only joined rows that chkDate accepts for the cut-off are
        ' included.
        anzDienstwohnungen = ZähleBestände(objNr)

    End Sub

    ''' <summary>
    ''' Mietwohnungen zählen (Mandant 2, Objektabhängig)
    ''' </summary>
    ''' <param name="objNr"></param>
    ''' <remarks></remarks>
    Private Sub MietwohnungCount(objNr As Integer)

        ' Same unit kinds and name and address filters as DienstwohnungCount, but aktpas <> -1 and
        ' no PersNr condition, so the two counts split the let flats on aktpas.
        BEData = BECon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten 
                                                    INNER JOIN BestandnehmerDaten ON (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) 
                                                    AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr) 
                                                    WHERE (BestandnehmerDaten.BnObjNr = " & objNr & ") 
                                                    AND (BeArt = 5 OR BeArt = 0) 
                                                    AND aktpas <> -1 
                                                    AND (ucase(BnName) NOT Like '%LEER%' AND AdrNr > 0) 
                                                    ORDER BY BnObjNr, BnBeNr, BnBnNr;")
        anzMietwohnungen = ZähleBestände(objNr)

    End Sub

    ''' <summary>
    ''' Leerstehende ermitteln (Mandant 1/2, Objektabhängig)
    ''' </summary>
    ''' <param name="objNr"></param>
    ''' <remarks></remarks>
    Private Sub LeerCount(objNr As Integer)

        ' stichtag is empty until StichtagBestimmen first succeeds, so the cut-off is derived on
        ' demand here.
        If Not IsDate(stichtag) Then
            StichtagBestimmen()
        End If

        Dim stichtagD As DateTime = CDate(stichtag)


        ' Vacancies are tenant rows whose name contains LEER, that start before the cut-off and
        ' have no move-out (0) or one on or after it. The cut-off goes into the SQL text as its
        ' date string for datevalue to read.
        Dim cmdTextLeer As String = "SELECT * FROM BestandseinheitsDaten 
                                                 INNER JOIN BestandnehmerDaten ON (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) 
                                                 AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr) 
                                                 WHERE BestandnehmerDaten.BnObjNr = " & objNr & " 
                                                 AND BnName LIKE '%LEER%' 
                                                 AND (BnAuszugsDatum = 0 OR BnAuszugsDatum >= datevalue('" & stichtagD & "')) 
                                                 AND BnBezugsDatum < datevalue('" & stichtagD & "') "

        ' Client 2 counts only vacant flats (BeArt 0 or 5); any other client counts vacancies of
        ' every unit kind.
        If Info.MandantNummer = 2 Then cmdTextLeer &= " AND (BeArt = 5 OR BeArt = 0) "
        cmdTextLeer &= " ORDER BY BnObjNr, BnBeNr, BnBnNr;"

        BEData = BECon.abfrageAusführen(cmdTextLeer)

        ' The date check in ZähleBestände runs on top of the date filter already in the query.
        anzLeerstehungen = ZähleBestände(objNr)

    End Sub

    ''' <summary>
    ''' Garagen zählen (Mandant 2, Objektabhängig)
    ''' </summary>
    ''' <param name="objNr"></param>
    ''' <remarks></remarks>
    Private Sub GaragenCount(objNr As Integer)

        ' Reads units only, without tenants, so the count below is every garage of kind 11 in the
        ' object, let or not.
        BEData = BECon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten 
                                                 WHERE (BeArt = 11) AND (BeObjNr = " & objNr & ") 
                                                 ORDER BY BeObjNr, BeBeNr;")
        ' The row count is used without the date check; only the object validity check applies.
        anzGarage = ZähleBestände(objNr, False)

    End Sub

    ''' <summary>
    ''' Garagen_H zählen (Mandant 2, Objektabhängig)
    ''' </summary>
    ''' <param name="objNr"></param>
    ''' <remarks></remarks>
    Private Sub GaragenHeizCount(objNr As Integer)

        BEData = BECon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten 
                                                 WHERE (BeArt = 10) AND (BeObjNr = " & objNr & ") 
                                                 ORDER BY BeObjNr, BeBeNr;")
        anzGarageHeiz = ZähleBestände(objNr, False)

    End Sub

    ''' <summary>
    ''' Carports zählen (Mandant 2, Objektabhängig)
    ''' </summary>
    ''' <param name="objNr"></param>
    ''' <remarks></remarks>
    Private Sub CarportCount(objNr As Integer)

        ' BeArt 4 is also the kind sonstCount counts, but here every such unit counts, not only
        ' let ones.
        BEData = BECon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten 
                                                 WHERE BeArt = 4 AND (BeObjNr = " & objNr & ") 
                                                 ORDER BY BeObjNr, BeBeNr;")
        anzCarport = ZähleBestände(objNr, False)

    End Sub

    ''' <summary>
    ''' Stellplatz zählen (Mandant 1/2, Objektabhängig)
    ''' </summary>
    ''' <param name="objNr"></param>
    ''' <remarks></remarks>
    Private Sub StellplatzCount(objNr As Integer)

        ' Client 2 counts only kind 2; any other client counts kinds 2, 3, 12 and 13, the same set
        ' GarPaCount uses for let units.
        If Info.MandantNummer = 2 Then
            BEData = BECon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten 
                                                 WHERE BeArt = 2 AND (BeObjNr = " & objNr & ") 
                                                 ORDER BY BeObjNr, BeBeNr;")
        Else
            BEData = BECon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten 
                                                 WHERE (BeArt = 2 or BeArt = 3 OR BeArt = 12 OR BeArt = 13) 
                                                 AND (BeObjNr = " & objNr & ") 
                                                 ORDER BY BeObjNr, BeBeNr;")
        End If

        ' All units of the chosen kinds count, without the date check.
        anzStellplatz = ZähleBestände(objNr, False)

    End Sub

    ''' <summary>
    ''' Sonst zählen (Mandant 1/2, Objektabhängig)
    ''' </summary>
    ''' <param name="objNr"></param>
    ''' <remarks></remarks>
    Private Sub sonstCount(objNr As Integer)

        ' Reset first because only the client 1 branch sets anzPacht; for other clients it stays
        ' 0, while anzSonst is overwritten in both branches.
        anzPacht = 0

        ' Client 1 splits BeArt 4 by BeTypus into other units and leases (BeTypus 6), matching the
        ' extra Pacht entry in BeArt.
        If Info.MandantNummer = 1 Then
            BEData = BECon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten 
                                                INNER JOIN BestandnehmerDaten
                                                ON (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) 
                                                AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr) 
                                                WHERE BestandnehmerDaten.BnObjNr = " & objNr & "  
                                                AND BeArt = 4 AND BeTypus <> 6  
                                                AND aktpas <> -1 
                                                AND (ucase(BnName) NOT Like '%LEER%' AND AdrNr > 0) 
                                                ORDER BY BnObjNr, BnBeNr, BnBnNr;")

            anzSonst = ZähleBestände(objNr)

            ' Same filters as the query above, but only BeTypus 6.
            BEData = BECon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten 
                                                INNER JOIN BestandnehmerDaten
                                                ON (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) 
                                                AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr) 
                                                WHERE BestandnehmerDaten.BnObjNr = " & objNr & "  
                                                AND BeArt = 4 AND BeTypus = 6  
                                                AND aktpas <> -1 
                                                AND (ucase(BnName) NOT Like '%LEER%' AND AdrNr > 0) 
                                                ORDER BY BnObjNr, BnBeNr, BnBnNr;")

            anzPacht = ZähleBestände(objNr)

        Else
            ' Other clients count every let BeArt 4 unit as other use, with no lease split.
            BEData = BECon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten 
                                                INNER JOIN BestandnehmerDaten
                                                ON (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) 
                                                AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr) 
                                                WHERE BestandnehmerDaten.BnObjNr = " & objNr & "  
                                                AND BeArt = 4  
                                                AND aktpas <> -1 
                                                AND (ucase(BnName) NOT Like '%LEER%' AND AdrNr > 0) 
                                                ORDER BY BnObjNr, BnBeNr, BnBnNr;")

            anzSonst = ZähleBestände(objNr)

        End If

    End Sub

    ''' <summary>
    ''' Garagen und Parken zählen (Mandant 1/2, Objektabhängig)
    ''' </summary>
    ''' <param name="objNr"></param>
    ''' <remarks></remarks>
    Private Sub GarPaCount(objNr As Integer)

        ' Let parking units of kinds 2, 3, 12 and 13 with a tenant name without LEER and AdrNr
        ' above 0.
        BEData = BECon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten 
                                                INNER JOIN BestandnehmerDaten
                                                ON (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) 
                                                AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr) 
                                                WHERE (BestandnehmerDaten.BnObjNr = " & objNr & ") 
                                                AND (BeArt = 2 or BeArt = 3 OR BeArt = 12 OR BeArt = 13) 
                                                AND aktpas <> -1  
                                                AND (ucase(BnName) NOT Like '%LEER%' AND AdrNr > 0)
                                                ORDER BY BnObjNr, BnBeNr, BnBnNr;")

        ' Date-checked, unlike StellplatzCount, so only rows that chkDate accepts for the cut-off
        ' count.
        anzGarPa = ZähleBestände(objNr)

    End Sub

    ''' <summary>
    ''' Geschäftsbereich zählen (Mandant 1/2, Objektabhängig)
    ''' </summary>
    ''' <param name="objNr"></param>
    ''' <remarks></remarks>
    Private Sub BueroCount(objNr As Integer)

        ' Let units of kind 8 with a tenant name without LEER and a positive AdrNr.
        BEData = BECon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten 
                                                INNER JOIN BestandnehmerDaten
                                                ON (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) 
                                                AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr) 
                                                WHERE (BestandnehmerDaten.BnObjNr = " & objNr & ") 
                                                AND BeArt = 8  
                                                AND aktpas <> -1  
                                                AND (ucase(BnName) NOT Like '%LEER%' AND AdrNr > 0)
                                                ORDER BY BnObjNr, BnBeNr, BnBnNr;")
        ' Counts with the date check against stichtagDatum.
        anzBuero = ZähleBestände(objNr)

    End Sub

End Class
