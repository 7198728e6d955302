<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmRatenbriefTexte
    Inherits quariRa.hvwStandardForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRatenbriefTexte))
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.SelTxtRzNr = New ComboBoxInputFeld.ComboBoxSelect()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmdRatenZahltag = New System.Windows.Forms.Button()
        Me.cmdRatenbetrag = New System.Windows.Forms.Button()
        Me.cmdKapitalInklZinsen = New System.Windows.Forms.Button()
        Me.cmdAbDatum = New System.Windows.Forms.Button()
        Me.cmdLaufzeit = New System.Windows.Forms.Button()
        Me.cmdZinssatz = New System.Windows.Forms.Button()
        Me.cmdKapital = New System.Windows.Forms.Button()
        Me.cmdKontodaten = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblVerbleibendeZeichen = New System.Windows.Forms.Label()
        Me.inpTxtRzTitel = New InputFeld.InputField()
        Me.inpTxtRzText = New InputFeld.InputField()
        Me.Panel2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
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
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.SelTxtRzNr)
        Me.Panel2.Controls.Add(Me.GroupBox2)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.lblVerbleibendeZeichen)
        Me.Panel2.Controls.Add(Me.inpTxtRzTitel)
        Me.Panel2.Controls.Add(Me.inpTxtRzText)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 57)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(731, 344)
        Me.Panel2.TabIndex = 100009
        '
        'SelTxtRzNr
        '
        Me.SelTxtRzNr.FormattingEnabled = True
        Me.SelTxtRzNr.LastItemIndex = 0
        Me.SelTxtRzNr.Location = New System.Drawing.Point(31, 26)
        Me.SelTxtRzNr.Name = "SelTxtRzNr"
        Me.SelTxtRzNr.Size = New System.Drawing.Size(65, 21)
        Me.SelTxtRzNr.TabIndex = 100019
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmdRatenZahltag)
        Me.GroupBox2.Controls.Add(Me.cmdRatenbetrag)
        Me.GroupBox2.Controls.Add(Me.cmdKapitalInklZinsen)
        Me.GroupBox2.Controls.Add(Me.cmdAbDatum)
        Me.GroupBox2.Controls.Add(Me.cmdLaufzeit)
        Me.GroupBox2.Controls.Add(Me.cmdZinssatz)
        Me.GroupBox2.Controls.Add(Me.cmdKapital)
        Me.GroupBox2.Controls.Add(Me.cmdKontodaten)
        Me.GroupBox2.Location = New System.Drawing.Point(541, 25)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(178, 307)
        Me.GroupBox2.TabIndex = 100018
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Variablen Text einfügen:"
        '
        'cmdRatenZahltag
        '
        Me.cmdRatenZahltag.Location = New System.Drawing.Point(21, 195)
        Me.cmdRatenZahltag.Name = "cmdRatenZahltag"
        Me.cmdRatenZahltag.Size = New System.Drawing.Size(151, 26)
        Me.cmdRatenZahltag.TabIndex = 100021
        Me.cmdRatenZahltag.Text = "<RATENZAHLTAG>"
        Me.cmdRatenZahltag.UseVisualStyleBackColor = True
        '
        'cmdRatenbetrag
        '
        Me.cmdRatenbetrag.Location = New System.Drawing.Point(21, 163)
        Me.cmdRatenbetrag.Name = "cmdRatenbetrag"
        Me.cmdRatenbetrag.Size = New System.Drawing.Size(151, 26)
        Me.cmdRatenbetrag.TabIndex = 100020
        Me.cmdRatenbetrag.Text = "<INTERVALLSRATE>"
        Me.cmdRatenbetrag.UseVisualStyleBackColor = True
        '
        'cmdKapitalInklZinsen
        '
        Me.cmdKapitalInklZinsen.Location = New System.Drawing.Point(21, 229)
        Me.cmdKapitalInklZinsen.Name = "cmdKapitalInklZinsen"
        Me.cmdKapitalInklZinsen.Size = New System.Drawing.Size(151, 26)
        Me.cmdKapitalInklZinsen.TabIndex = 100019
        Me.cmdKapitalInklZinsen.Text = "<ERRECHNETERENDBETRAG>"
        Me.cmdKapitalInklZinsen.UseVisualStyleBackColor = True
        Me.cmdKapitalInklZinsen.Visible = False
        '
        'cmdAbDatum
        '
        Me.cmdAbDatum.Location = New System.Drawing.Point(21, 131)
        Me.cmdAbDatum.Name = "cmdAbDatum"
        Me.cmdAbDatum.Size = New System.Drawing.Size(151, 26)
        Me.cmdAbDatum.TabIndex = 100018
        Me.cmdAbDatum.Text = "<RATENABDATUM>"
        Me.cmdAbDatum.UseVisualStyleBackColor = True
        '
        'cmdLaufzeit
        '
        Me.cmdLaufzeit.Location = New System.Drawing.Point(21, 99)
        Me.cmdLaufzeit.Name = "cmdLaufzeit"
        Me.cmdLaufzeit.Size = New System.Drawing.Size(151, 26)
        Me.cmdLaufzeit.TabIndex = 100017
        Me.cmdLaufzeit.Text = "<LAUFZEITINMONATEN>"
        Me.cmdLaufzeit.UseVisualStyleBackColor = True
        '
        'cmdZinssatz
        '
        Me.cmdZinssatz.Location = New System.Drawing.Point(21, 66)
        Me.cmdZinssatz.Name = "cmdZinssatz"
        Me.cmdZinssatz.Size = New System.Drawing.Size(151, 26)
        Me.cmdZinssatz.TabIndex = 100016
        Me.cmdZinssatz.Text = "<ZINSSATZ>"
        Me.cmdZinssatz.UseVisualStyleBackColor = True
        '
        'cmdKapital
        '
        Me.cmdKapital.Location = New System.Drawing.Point(21, 34)
        Me.cmdKapital.Name = "cmdKapital"
        Me.cmdKapital.Size = New System.Drawing.Size(151, 26)
        Me.cmdKapital.TabIndex = 100015
        Me.cmdKapital.Text = "<GESAMTKAPITAL>"
        Me.cmdKapital.UseVisualStyleBackColor = True
        '
        'cmdKontodaten
        '
        Me.cmdKontodaten.Location = New System.Drawing.Point(21, 261)
        Me.cmdKontodaten.Name = "cmdKontodaten"
        Me.cmdKontodaten.Size = New System.Drawing.Size(151, 26)
        Me.cmdKontodaten.TabIndex = 100014
        Me.cmdKontodaten.Text = "<KONTODATENOBJ>"
        Me.cmdKontodaten.UseVisualStyleBackColor = True
        Me.cmdKontodaten.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(136, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(30, 13)
        Me.Label4.TabIndex = 100013
        Me.Label4.Text = "Titel:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(28, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 13)
        Me.Label1.TabIndex = 100008
        Me.Label1.Text = "Textnummer:"
        '
        'lblVerbleibendeZeichen
        '
        Me.lblVerbleibendeZeichen.AutoSize = True
        Me.lblVerbleibendeZeichen.Location = New System.Drawing.Point(28, 100)
        Me.lblVerbleibendeZeichen.Name = "lblVerbleibendeZeichen"
        Me.lblVerbleibendeZeichen.Size = New System.Drawing.Size(147, 13)
        Me.lblVerbleibendeZeichen.TabIndex = 100009
        Me.lblVerbleibendeZeichen.Text = "Textzeile (315 Zeichen übrig):"
        '
        'inpTxtRzTitel
        '
        Me.inpTxtRzTitel.AnzDezimalzahlen = 0
        Me.inpTxtRzTitel.BearbNummer = 0
        Me.inpTxtRzTitel.Fehlermeldungen = False
        Me.inpTxtRzTitel.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpTxtRzTitel.KeinMinus = False
        Me.inpTxtRzTitel.KeinTausendPkt = False
        Me.inpTxtRzTitel.Location = New System.Drawing.Point(139, 26)
        Me.inpTxtRzTitel.MaxWert = 50.0R
        Me.inpTxtRzTitel.MinWert = CType(0, Long)
        Me.inpTxtRzTitel.Name = "inpTxtRzTitel"
        Me.inpTxtRzTitel.NullerDatumMitBuchungsJahr = 0
        Me.inpTxtRzTitel.oldWert = Nothing
        Me.inpTxtRzTitel.Size = New System.Drawing.Size(380, 20)
        Me.inpTxtRzTitel.TabIndex = 100010
        Me.inpTxtRzTitel.WertVorStellen = False
        '
        'inpTxtRzText
        '
        Me.inpTxtRzText.AnzDezimalzahlen = 0
        Me.inpTxtRzText.BearbNummer = 0
        Me.inpTxtRzText.Fehlermeldungen = False
        Me.inpTxtRzText.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpTxtRzText.KeinMinus = False
        Me.inpTxtRzText.KeinTausendPkt = False
        Me.inpTxtRzText.Location = New System.Drawing.Point(31, 127)
        Me.inpTxtRzText.MaxWert = 320.0R
        Me.inpTxtRzText.MinWert = CType(0, Long)
        Me.inpTxtRzText.Multiline = True
        Me.inpTxtRzText.Name = "inpTxtRzText"
        Me.inpTxtRzText.NullerDatumMitBuchungsJahr = 0
        Me.inpTxtRzText.oldWert = Nothing
        Me.inpTxtRzText.Size = New System.Drawing.Size(488, 153)
        Me.inpTxtRzText.TabIndex = 100011
        Me.inpTxtRzText.WertVorStellen = False
        '
        'frmRatenbriefTexte
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(731, 401)
        Me.Controls.Add(Me.Panel2)
        Me.Name = "frmRatenbriefTexte"
        Me.Text = "frmRatenbriefTexte"
        Me.Controls.SetChildIndex(Me.Panel2, 0)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblVerbleibendeZeichen As System.Windows.Forms.Label
    Friend WithEvents inpTxtRzTitel As InputFeld.InputField
    Friend WithEvents inpTxtRzText As InputFeld.InputField
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdRatenZahltag As System.Windows.Forms.Button
    Friend WithEvents cmdRatenbetrag As System.Windows.Forms.Button
    Friend WithEvents cmdKapitalInklZinsen As System.Windows.Forms.Button
    Friend WithEvents cmdAbDatum As System.Windows.Forms.Button
    Friend WithEvents cmdLaufzeit As System.Windows.Forms.Button
    Friend WithEvents cmdZinssatz As System.Windows.Forms.Button
    Friend WithEvents cmdKapital As System.Windows.Forms.Button
    Friend WithEvents cmdKontodaten As System.Windows.Forms.Button
    Friend WithEvents SelTxtRzNr As ComboBoxInputFeld.ComboBoxSelect
End Class
