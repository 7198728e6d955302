<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmEmailTemplates
    Inherits quariRa.hvwStandardForm

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEmailTemplates))
        Me.rchTextCopy = New System.Windows.Forms.RichTextBox()
        Me.tabMailTemplates = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.lblPfadTemplates = New System.Windows.Forms.Label()
        Me.vscrollBetreffe = New System.Windows.Forms.VScrollBar()
        Me.lblDruckAuswahlHeader = New System.Windows.Forms.Label()
        Me.cmbDruckFormular = New System.Windows.Forms.ComboBox()
        Me.inpBetreff = New InputFeld.InputField()
        Me.rtbMailText = New System.Windows.Forms.RichTextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmdObjBezeich = New System.Windows.Forms.Button()
        Me.cmdAnschrift = New System.Windows.Forms.Button()
        Me.cmdDruckname = New System.Windows.Forms.Button()
        Me.cmdAdressAnrede = New System.Windows.Forms.Button()
        Me.cmdAdressName = New System.Windows.Forms.Button()
        Me.cmdDatumBis = New System.Windows.Forms.Button()
        Me.cmdDatumVon = New System.Windows.Forms.Button()
        Me.cmdSaveChanges = New System.Windows.Forms.Button()
        Me.lblTextInfo = New System.Windows.Forms.Label()
        Me.lblEmailTextHeader = New System.Windows.Forms.Label()
        Me.lblBetreffHeader = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.lblPfadSigantur = New System.Windows.Forms.Label()
        Me.cmdAddOutlookSign = New System.Windows.Forms.Button()
        Me.cmdLoescheSignatur = New System.Windows.Forms.Button()
        Me.lblSavedSignaturesHeader = New System.Windows.Forms.Label()
        Me.lstvSignaturenListe = New System.Windows.Forms.ListView()
        Me.colSignName = New System.Windows.Forms.ColumnHeader()
        Me.colIsOutlook = New System.Windows.Forms.ColumnHeader()
        Me.colPfad = New System.Windows.Forms.ColumnHeader()
        Me.contextMenuSignaturenListe = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuItemNeu = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuItemBearbeiten = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuItemLoeschen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuItemSetDefault = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdBearbeiteSignatur = New System.Windows.Forms.Button()
        Me.cmdAddPicture = New System.Windows.Forms.Button()
        Me.cmdNeueSignatur = New System.Windows.Forms.Button()
        Me.lblSignNameHeader = New System.Windows.Forms.Label()
        Me.inpMailSignName = New InputFeld.InputField()
        Me.lblSignaturTextHeader = New System.Windows.Forms.Label()
        Me.rtbMailSignatur = New System.Windows.Forms.RichTextBox()
        Me.cmdLoadOutlookSignatures = New System.Windows.Forms.Button()
        Me.lbOutlookSignaturen = New System.Windows.Forms.ListBox()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.tabMailTemplates.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.contextMenuSignaturenListe.SuspendLayout()
        Me.SuspendLayout()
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
        Me.rchTextCopy.Location = New System.Drawing.Point(983, 435)
        Me.rchTextCopy.Name = "rchTextCopy"
        Me.rchTextCopy.Size = New System.Drawing.Size(11, 10)
        Me.rchTextCopy.TabIndex = 100010
        Me.rchTextCopy.Text = ""
        Me.rchTextCopy.Visible = False
        Me.tabMailTemplates.Controls.Add(Me.TabPage1)
        Me.tabMailTemplates.Controls.Add(Me.TabPage2)
        Me.tabMailTemplates.Location = New System.Drawing.Point(12, 60)
        Me.tabMailTemplates.Name = "tabMailTemplates"
        Me.tabMailTemplates.SelectedIndex = 0
        Me.tabMailTemplates.Size = New System.Drawing.Size(1191, 552)
        Me.tabMailTemplates.TabIndex = 100013
        Me.TabPage1.Controls.Add(Me.lblPfadTemplates)
        Me.TabPage1.Controls.Add(Me.vscrollBetreffe)
        Me.TabPage1.Controls.Add(Me.lblDruckAuswahlHeader)
        Me.TabPage1.Controls.Add(Me.cmbDruckFormular)
        Me.TabPage1.Controls.Add(Me.inpBetreff)
        Me.TabPage1.Controls.Add(Me.rtbMailText)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.lblTextInfo)
        Me.TabPage1.Controls.Add(Me.lblEmailTextHeader)
        Me.TabPage1.Controls.Add(Me.lblBetreffHeader)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(1183, 526)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Email-Vorlagen"
        Me.TabPage1.UseVisualStyleBackColor = True
        Me.lblPfadTemplates.AutoSize = True
        Me.lblPfadTemplates.Location = New System.Drawing.Point(714, 59)
        Me.lblPfadTemplates.Name = "lblPfadTemplates"
        Me.lblPfadTemplates.Size = New System.Drawing.Size(16, 13)
        Me.lblPfadTemplates.TabIndex = 100021
        Me.lblPfadTemplates.Text = "..."
        Me.vscrollBetreffe.LargeChange = 1
        Me.vscrollBetreffe.Location = New System.Drawing.Point(711, 120)
        Me.vscrollBetreffe.Maximum = 1
        Me.vscrollBetreffe.Name = "vscrollBetreffe"
        Me.vscrollBetreffe.Size = New System.Drawing.Size(24, 29)
        Me.vscrollBetreffe.TabIndex = 100020
        Me.lblDruckAuswahlHeader.AutoSize = True
        Me.lblDruckAuswahlHeader.Location = New System.Drawing.Point(29, 33)
        Me.lblDruckAuswahlHeader.Name = "lblDruckAuswahlHeader"
        Me.lblDruckAuswahlHeader.Size = New System.Drawing.Size(295, 13)
        Me.lblDruckAuswahlHeader.TabIndex = 100019
        Me.lblDruckAuswahlHeader.Text = "Druck hier auswählen um dann einen Mail-Text zu verfassen:"
        Me.cmbDruckFormular.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDruckFormular.FormattingEnabled = True
        Me.cmbDruckFormular.Location = New System.Drawing.Point(31, 51)
        Me.cmbDruckFormular.Name = "cmbDruckFormular"
        Me.cmbDruckFormular.Size = New System.Drawing.Size(677, 21)
        Me.cmbDruckFormular.TabIndex = 100018
        Me.inpBetreff.AnzDezimalzahlen = 0
        Me.inpBetreff.BearbNummer = 0
        Me.inpBetreff.Fehlermeldungen = False
        Me.inpBetreff.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBetreff.KeinMinus = False
        Me.inpBetreff.KeinTausendPkt = False
        Me.inpBetreff.Location = New System.Drawing.Point(31, 124)
        Me.inpBetreff.MaxWert = 200.0R
        Me.inpBetreff.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBetreff.Name = "inpBetreff"
        Me.inpBetreff.NullerDatumMitBuchungsJahr = 0
        Me.inpBetreff.oldWert = Nothing
        Me.inpBetreff.Size = New System.Drawing.Size(677, 20)
        Me.inpBetreff.TabIndex = 100012
        Me.inpBetreff.WertVorStellen = False
        Me.rtbMailText.Location = New System.Drawing.Point(31, 170)
        Me.rtbMailText.Name = "rtbMailText"
        Me.rtbMailText.Size = New System.Drawing.Size(677, 289)
        Me.rtbMailText.TabIndex = 100014
        Me.rtbMailText.Text = ""
        Me.GroupBox2.Controls.Add(Me.cmdObjBezeich)
        Me.GroupBox2.Controls.Add(Me.cmdAnschrift)
        Me.GroupBox2.Controls.Add(Me.cmdDruckname)
        Me.GroupBox2.Controls.Add(Me.cmdAdressAnrede)
        Me.GroupBox2.Controls.Add(Me.cmdAdressName)
        Me.GroupBox2.Controls.Add(Me.cmdDatumBis)
        Me.GroupBox2.Controls.Add(Me.cmdDatumVon)
        Me.GroupBox2.Controls.Add(Me.cmdSaveChanges)
        Me.GroupBox2.Location = New System.Drawing.Point(714, 170)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(156, 259)
        Me.GroupBox2.TabIndex = 100017
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Variablen Text einfügen:"
        Me.cmdObjBezeich.Location = New System.Drawing.Point(21, 190)
        Me.cmdObjBezeich.Name = "cmdObjBezeich"
        Me.cmdObjBezeich.Size = New System.Drawing.Size(101, 26)
        Me.cmdObjBezeich.TabIndex = 100021
        Me.cmdObjBezeich.Text = "<OBJEKTBEZ>"
        Me.cmdObjBezeich.UseVisualStyleBackColor = True
        Me.cmdAnschrift.Location = New System.Drawing.Point(21, 158)
        Me.cmdAnschrift.Name = "cmdAnschrift"
        Me.cmdAnschrift.Size = New System.Drawing.Size(101, 26)
        Me.cmdAnschrift.TabIndex = 100020
        Me.cmdAnschrift.Text = "<ANSCHRIFT>"
        Me.cmdAnschrift.UseVisualStyleBackColor = True
        Me.cmdDruckname.Location = New System.Drawing.Point(21, 224)
        Me.cmdDruckname.Name = "cmdDruckname"
        Me.cmdDruckname.Size = New System.Drawing.Size(101, 26)
        Me.cmdDruckname.TabIndex = 100019
        Me.cmdDruckname.Text = "<DOKUNAME>"
        Me.cmdDruckname.UseVisualStyleBackColor = True
        Me.cmdDruckname.Visible = False
        Me.cmdAdressAnrede.Location = New System.Drawing.Point(21, 126)
        Me.cmdAdressAnrede.Name = "cmdAdressAnrede"
        Me.cmdAdressAnrede.Size = New System.Drawing.Size(101, 26)
        Me.cmdAdressAnrede.TabIndex = 100018
        Me.cmdAdressAnrede.Text = "<ANREDE>"
        Me.cmdAdressAnrede.UseVisualStyleBackColor = True
        Me.cmdAdressName.Location = New System.Drawing.Point(21, 94)
        Me.cmdAdressName.Name = "cmdAdressName"
        Me.cmdAdressName.Size = New System.Drawing.Size(101, 26)
        Me.cmdAdressName.TabIndex = 100017
        Me.cmdAdressName.Text = "<NAME>"
        Me.cmdAdressName.UseVisualStyleBackColor = True
        Me.cmdDatumBis.Location = New System.Drawing.Point(21, 61)
        Me.cmdDatumBis.Name = "cmdDatumBis"
        Me.cmdDatumBis.Size = New System.Drawing.Size(101, 26)
        Me.cmdDatumBis.TabIndex = 100016
        Me.cmdDatumBis.Text = "<DATUMBIS>"
        Me.cmdDatumBis.UseVisualStyleBackColor = True
        Me.cmdDatumVon.Location = New System.Drawing.Point(21, 29)
        Me.cmdDatumVon.Name = "cmdDatumVon"
        Me.cmdDatumVon.Size = New System.Drawing.Size(101, 26)
        Me.cmdDatumVon.TabIndex = 100015
        Me.cmdDatumVon.Text = "<DATUMVON>"
        Me.cmdDatumVon.UseVisualStyleBackColor = True
        Me.cmdSaveChanges.Location = New System.Drawing.Point(6, 259)
        Me.cmdSaveChanges.Name = "cmdSaveChanges"
        Me.cmdSaveChanges.Size = New System.Drawing.Size(139, 24)
        Me.cmdSaveChanges.TabIndex = 100014
        Me.cmdSaveChanges.Text = "Speichere Änderungen"
        Me.cmdSaveChanges.UseVisualStyleBackColor = True
        Me.cmdSaveChanges.Visible = False
        Me.lblTextInfo.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblTextInfo.Location = New System.Drawing.Point(876, 173)
        Me.lblTextInfo.Name = "lblTextInfo"
        Me.lblTextInfo.Size = New System.Drawing.Size(140, 162)
        Me.lblTextInfo.TabIndex = 100016
        Me.lblTextInfo.Text = resources.GetString("lblTextInfo.Text")
        Me.lblEmailTextHeader.AutoSize = True
        Me.lblEmailTextHeader.Location = New System.Drawing.Point(29, 154)
        Me.lblEmailTextHeader.Name = "lblEmailTextHeader"
        Me.lblEmailTextHeader.Size = New System.Drawing.Size(59, 13)
        Me.lblEmailTextHeader.TabIndex = 100015
        Me.lblEmailTextHeader.Text = "Email-Text:"
        Me.lblBetreffHeader.AutoSize = True
        Me.lblBetreffHeader.Location = New System.Drawing.Point(29, 108)
        Me.lblBetreffHeader.Name = "lblBetreffHeader"
        Me.lblBetreffHeader.Size = New System.Drawing.Size(41, 13)
        Me.lblBetreffHeader.TabIndex = 100013
        Me.lblBetreffHeader.Text = "Betreff:"
        Me.TabPage2.Controls.Add(Me.lblPfadSigantur)
        Me.TabPage2.Controls.Add(Me.cmdAddOutlookSign)
        Me.TabPage2.Controls.Add(Me.cmdLoescheSignatur)
        Me.TabPage2.Controls.Add(Me.lblSavedSignaturesHeader)
        Me.TabPage2.Controls.Add(Me.lstvSignaturenListe)
        Me.TabPage2.Controls.Add(Me.cmdBearbeiteSignatur)
        Me.TabPage2.Controls.Add(Me.cmdAddPicture)
        Me.TabPage2.Controls.Add(Me.cmdNeueSignatur)
        Me.TabPage2.Controls.Add(Me.lblSignNameHeader)
        Me.TabPage2.Controls.Add(Me.inpMailSignName)
        Me.TabPage2.Controls.Add(Me.lblSignaturTextHeader)
        Me.TabPage2.Controls.Add(Me.rtbMailSignatur)
        Me.TabPage2.Controls.Add(Me.cmdLoadOutlookSignatures)
        Me.TabPage2.Controls.Add(Me.lbOutlookSignaturen)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(1183, 526)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Email-Signatur"
        Me.TabPage2.UseVisualStyleBackColor = True
        Me.lblPfadSigantur.AutoSize = True
        Me.lblPfadSigantur.Location = New System.Drawing.Point(268, 67)
        Me.lblPfadSigantur.Name = "lblPfadSigantur"
        Me.lblPfadSigantur.Size = New System.Drawing.Size(16, 13)
        Me.lblPfadSigantur.TabIndex = 100027
        Me.lblPfadSigantur.Text = "..."
        Me.cmdAddOutlookSign.Enabled = False
        Me.cmdAddOutlookSign.Location = New System.Drawing.Point(865, 437)
        Me.cmdAddOutlookSign.Name = "cmdAddOutlookSign"
        Me.cmdAddOutlookSign.Size = New System.Drawing.Size(28, 22)
        Me.cmdAddOutlookSign.TabIndex = 100025
        Me.cmdAddOutlookSign.Text = "+"
        Me.cmdAddOutlookSign.UseVisualStyleBackColor = True
        Me.cmdLoescheSignatur.Location = New System.Drawing.Point(1037, 141)
        Me.cmdLoescheSignatur.Name = "cmdLoescheSignatur"
        Me.cmdLoescheSignatur.Size = New System.Drawing.Size(65, 26)
        Me.cmdLoescheSignatur.TabIndex = 100024
        Me.cmdLoescheSignatur.Text = "Löschen"
        Me.cmdLoescheSignatur.UseVisualStyleBackColor = True
        Me.lblSavedSignaturesHeader.AutoSize = True
        Me.lblSavedSignaturesHeader.Location = New System.Drawing.Point(723, 154)
        Me.lblSavedSignaturesHeader.Name = "lblSavedSignaturesHeader"
        Me.lblSavedSignaturesHeader.Size = New System.Drawing.Size(159, 13)
        Me.lblSavedSignaturesHeader.TabIndex = 100023
        Me.lblSavedSignaturesHeader.Text = "bisher gespeicherte Signaturen :"
        Me.lstvSignaturenListe.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colSignName, Me.colIsOutlook, Me.colPfad})
        Me.lstvSignaturenListe.ContextMenuStrip = Me.contextMenuSignaturenListe
        Me.lstvSignaturenListe.FullRowSelect = True
        Me.lstvSignaturenListe.HideSelection = False
        Me.lstvSignaturenListe.Location = New System.Drawing.Point(726, 170)
        Me.lstvSignaturenListe.Name = "lstvSignaturenListe"
        Me.lstvSignaturenListe.Size = New System.Drawing.Size(376, 143)
        Me.lstvSignaturenListe.TabIndex = 100022
        Me.lstvSignaturenListe.UseCompatibleStateImageBehavior = False
        Me.lstvSignaturenListe.View = System.Windows.Forms.View.Details
        Me.colSignName.Text = "Name"
        Me.colSignName.Width = 283
        Me.colIsOutlook.Text = "Outlook Import"
        Me.colIsOutlook.Width = 0
        Me.colPfad.Text = "Datei-Pfad"
        Me.colPfad.Width = 0
        Me.contextMenuSignaturenListe.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuItemNeu, Me.mnuItemBearbeiten, Me.mnuItemLoeschen, Me.mnuItemSetDefault})
        Me.contextMenuSignaturenListe.Name = "contextMenuSignaturenListe"
        Me.contextMenuSignaturenListe.Size = New System.Drawing.Size(197, 92)
        Me.mnuItemNeu.Image = CType(resources.GetObject("mnuItemNeu.Image"), System.Drawing.Image)
        Me.mnuItemNeu.Name = "mnuItemNeu"
        Me.mnuItemNeu.Size = New System.Drawing.Size(196, 22)
        Me.mnuItemNeu.Text = "Neu"
        Me.mnuItemBearbeiten.Image = My.Resources.Resources.edit_icon
        Me.mnuItemBearbeiten.Name = "mnuItemBearbeiten"
        Me.mnuItemBearbeiten.Size = New System.Drawing.Size(196, 22)
        Me.mnuItemBearbeiten.Text = "Bearbeiten"
        Me.mnuItemLoeschen.Image = My.Resources.Resources.no28x28
        Me.mnuItemLoeschen.Name = "mnuItemLoeschen"
        Me.mnuItemLoeschen.Size = New System.Drawing.Size(196, 22)
        Me.mnuItemLoeschen.Text = "Löschen"
        Me.mnuItemSetDefault.Image = My.Resources.Resources.button_ok28x28
        Me.mnuItemSetDefault.Name = "mnuItemSetDefault"
        Me.mnuItemSetDefault.Size = New System.Drawing.Size(196, 22)
        Me.mnuItemSetDefault.Text = "Als Standard definieren"
        Me.cmdBearbeiteSignatur.Location = New System.Drawing.Point(937, 141)
        Me.cmdBearbeiteSignatur.Name = "cmdBearbeiteSignatur"
        Me.cmdBearbeiteSignatur.Size = New System.Drawing.Size(94, 26)
        Me.cmdBearbeiteSignatur.TabIndex = 100021
        Me.cmdBearbeiteSignatur.Text = "Bearbeiten"
        Me.cmdBearbeiteSignatur.UseVisualStyleBackColor = True
        Me.cmdAddPicture.Enabled = False
        Me.cmdAddPicture.Location = New System.Drawing.Point(615, 141)
        Me.cmdAddPicture.Name = "cmdAddPicture"
        Me.cmdAddPicture.Size = New System.Drawing.Size(93, 26)
        Me.cmdAddPicture.TabIndex = 100020
        Me.cmdAddPicture.Text = "Bild einfügen"
        Me.cmdAddPicture.UseVisualStyleBackColor = True
        Me.cmdNeueSignatur.Location = New System.Drawing.Point(888, 141)
        Me.cmdNeueSignatur.Name = "cmdNeueSignatur"
        Me.cmdNeueSignatur.Size = New System.Drawing.Size(43, 26)
        Me.cmdNeueSignatur.TabIndex = 100019
        Me.cmdNeueSignatur.Text = "Neu"
        Me.cmdNeueSignatur.UseVisualStyleBackColor = True
        Me.lblSignNameHeader.AutoSize = True
        Me.lblSignNameHeader.Location = New System.Drawing.Point(28, 46)
        Me.lblSignNameHeader.Name = "lblSignNameHeader"
        Me.lblSignNameHeader.Size = New System.Drawing.Size(101, 13)
        Me.lblSignNameHeader.TabIndex = 100018
        Me.lblSignNameHeader.Text = "Name der Signatur :"
        Me.inpMailSignName.AnzDezimalzahlen = 0
        Me.inpMailSignName.BearbNummer = 0
        Me.inpMailSignName.Enabled = False
        Me.inpMailSignName.Fehlermeldungen = False
        Me.inpMailSignName.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpMailSignName.KeinMinus = False
        Me.inpMailSignName.KeinTausendPkt = False
        Me.inpMailSignName.Location = New System.Drawing.Point(31, 62)
        Me.inpMailSignName.MaxWert = 255.0R
        Me.inpMailSignName.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpMailSignName.Name = "inpMailSignName"
        Me.inpMailSignName.NullerDatumMitBuchungsJahr = 0
        Me.inpMailSignName.oldWert = Nothing
        Me.inpMailSignName.Size = New System.Drawing.Size(231, 20)
        Me.inpMailSignName.TabIndex = 100017
        Me.inpMailSignName.WertVorStellen = False
        Me.lblSignaturTextHeader.AutoSize = True
        Me.lblSignaturTextHeader.Location = New System.Drawing.Point(28, 154)
        Me.lblSignaturTextHeader.Name = "lblSignaturTextHeader"
        Me.lblSignaturTextHeader.Size = New System.Drawing.Size(199, 13)
        Me.lblSignaturTextHeader.TabIndex = 100016
        Me.lblSignaturTextHeader.Text = "Signatur Text hier eingeben / Vorschau :"
        Me.rtbMailSignatur.Enabled = False
        Me.rtbMailSignatur.Location = New System.Drawing.Point(31, 170)
        Me.rtbMailSignatur.Name = "rtbMailSignatur"
        Me.rtbMailSignatur.Size = New System.Drawing.Size(677, 289)
        Me.rtbMailSignatur.TabIndex = 100015
        Me.rtbMailSignatur.Text = ""
        Me.cmdLoadOutlookSignatures.Location = New System.Drawing.Point(726, 319)
        Me.cmdLoadOutlookSignatures.Name = "cmdLoadOutlookSignatures"
        Me.cmdLoadOutlookSignatures.Size = New System.Drawing.Size(167, 24)
        Me.cmdLoadOutlookSignatures.TabIndex = 100013
        Me.cmdLoadOutlookSignatures.Text = "Outlook-Signaturen importieren"
        Me.cmdLoadOutlookSignatures.UseVisualStyleBackColor = True
        Me.lbOutlookSignaturen.FormattingEnabled = True
        Me.lbOutlookSignaturen.Location = New System.Drawing.Point(726, 351)
        Me.lbOutlookSignaturen.Name = "lbOutlookSignaturen"
        Me.lbOutlookSignaturen.Size = New System.Drawing.Size(167, 108)
        Me.lbOutlookSignaturen.TabIndex = 100026
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1464, 694)
        Me.Controls.Add(Me.tabMailTemplates)
        Me.Controls.Add(Me.rchTextCopy)
        Me.Name = "frmEmailTemplates"
        Me.Text = "EmailTemplates"
        Me.Controls.SetChildIndex(Me.rchTextCopy, 0)
        Me.Controls.SetChildIndex(Me.tabMailTemplates, 0)
        Me.tabMailTemplates.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.contextMenuSignaturenListe.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents rchTextCopy As System.Windows.Forms.RichTextBox
    Friend WithEvents tabMailTemplates As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents vscrollBetreffe As System.Windows.Forms.VScrollBar
    Friend WithEvents lblDruckAuswahlHeader As System.Windows.Forms.Label
    Friend WithEvents cmbDruckFormular As System.Windows.Forms.ComboBox
    Friend WithEvents inpBetreff As InputFeld.InputField
    Friend WithEvents rtbMailText As System.Windows.Forms.RichTextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdAdressAnrede As System.Windows.Forms.Button
    Friend WithEvents cmdAdressName As System.Windows.Forms.Button
    Friend WithEvents cmdDatumBis As System.Windows.Forms.Button
    Friend WithEvents cmdDatumVon As System.Windows.Forms.Button
    Friend WithEvents cmdSaveChanges As System.Windows.Forms.Button
    Friend WithEvents lblTextInfo As System.Windows.Forms.Label
    Friend WithEvents lblEmailTextHeader As System.Windows.Forms.Label
    Friend WithEvents lblBetreffHeader As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents cmdLoadOutlookSignatures As System.Windows.Forms.Button
    Friend WithEvents rtbMailSignatur As System.Windows.Forms.RichTextBox
    Friend WithEvents lblSignaturTextHeader As System.Windows.Forms.Label
    Friend WithEvents cmdNeueSignatur As System.Windows.Forms.Button
    Friend WithEvents lblSignNameHeader As System.Windows.Forms.Label
    Friend WithEvents inpMailSignName As InputFeld.InputField
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents cmdAddPicture As System.Windows.Forms.Button
    Friend WithEvents cmdLoescheSignatur As System.Windows.Forms.Button
    Friend WithEvents lblSavedSignaturesHeader As System.Windows.Forms.Label
    Friend WithEvents lstvSignaturenListe As System.Windows.Forms.ListView
    Friend WithEvents colSignName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colIsOutlook As System.Windows.Forms.ColumnHeader
    Friend WithEvents colPfad As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdBearbeiteSignatur As System.Windows.Forms.Button
    Friend WithEvents cmdAddOutlookSign As System.Windows.Forms.Button
    Friend WithEvents lbOutlookSignaturen As System.Windows.Forms.ListBox
    Friend WithEvents contextMenuSignaturenListe As ContextMenuStrip
    Friend WithEvents mnuItemNeu As ToolStripMenuItem
    Friend WithEvents mnuItemBearbeiten As ToolStripMenuItem
    Friend WithEvents mnuItemLoeschen As ToolStripMenuItem
    Friend WithEvents mnuItemSetDefault As ToolStripMenuItem
    Friend WithEvents lblPfadTemplates As Label
    Friend WithEvents lblPfadSigantur As Label
    Friend WithEvents cmdDruckname As Button
    Friend WithEvents cmdObjBezeich As Button
    Friend WithEvents cmdAnschrift As Button
End Class
