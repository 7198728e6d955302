<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmÜberweisTexte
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
        Me.inpTextzeile00 = New InputFeld.InputField()
        Me.inpTextzeile01 = New InputFeld.InputField()
        Me.inpTextzeile02 = New InputFeld.InputField()
        Me.inpTextzeile05 = New InputFeld.InputField()
        Me.inpTextzeile04 = New InputFeld.InputField()
        Me.inpTextzeile03 = New InputFeld.InputField()
        Me.inpTextzeile08 = New InputFeld.InputField()
        Me.inpTextzeile07 = New InputFeld.InputField()
        Me.inpTextzeile06 = New InputFeld.InputField()
        Me.inpTextzeile11 = New InputFeld.InputField()
        Me.inpTextzeile10 = New InputFeld.InputField()
        Me.inpTextzeile09 = New InputFeld.InputField()
        Me.inpTextzeile14 = New InputFeld.InputField()
        Me.inpTextzeile13 = New InputFeld.InputField()
        Me.inpTextzeile12 = New InputFeld.InputField()
        Me.cmdBeenden = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'inpTextzeile00
        '
        Me.inpTextzeile00.AnzDezimalzahlen = 0
        Me.inpTextzeile00.BearbNummer = 0
        Me.inpTextzeile00.Fehlermeldungen = False
        Me.inpTextzeile00.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpTextzeile00.KeinMinus = False
        Me.inpTextzeile00.KeinTausendPkt = False
        Me.inpTextzeile00.Location = New System.Drawing.Point(40, 12)
        Me.inpTextzeile00.MaxWert = 20.0R
        Me.inpTextzeile00.MinWert = CType(0, Decimal)
        Me.inpTextzeile00.Name = "inpTextzeile00"
        Me.inpTextzeile00.oldWert = Nothing
        Me.inpTextzeile00.Size = New System.Drawing.Size(316, 20)
        Me.inpTextzeile00.TabIndex = 6
        Me.inpTextzeile00.WertVorStellen = False
        '
        'inpTextzeile01
        '
        Me.inpTextzeile01.AnzDezimalzahlen = 0
        Me.inpTextzeile01.BearbNummer = 0
        Me.inpTextzeile01.Fehlermeldungen = False
        Me.inpTextzeile01.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpTextzeile01.KeinMinus = False
        Me.inpTextzeile01.KeinTausendPkt = False
        Me.inpTextzeile01.Location = New System.Drawing.Point(40, 33)
        Me.inpTextzeile01.MaxWert = 20.0R
        Me.inpTextzeile01.MinWert = CType(0, Decimal)
        Me.inpTextzeile01.Name = "inpTextzeile01"
        Me.inpTextzeile01.oldWert = Nothing
        Me.inpTextzeile01.Size = New System.Drawing.Size(316, 20)
        Me.inpTextzeile01.TabIndex = 7
        Me.inpTextzeile01.WertVorStellen = False
        '
        'inpTextzeile02
        '
        Me.inpTextzeile02.AnzDezimalzahlen = 0
        Me.inpTextzeile02.BearbNummer = 0
        Me.inpTextzeile02.Fehlermeldungen = False
        Me.inpTextzeile02.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpTextzeile02.KeinMinus = False
        Me.inpTextzeile02.KeinTausendPkt = False
        Me.inpTextzeile02.Location = New System.Drawing.Point(40, 54)
        Me.inpTextzeile02.MaxWert = 20.0R
        Me.inpTextzeile02.MinWert = CType(0, Decimal)
        Me.inpTextzeile02.Name = "inpTextzeile02"
        Me.inpTextzeile02.oldWert = Nothing
        Me.inpTextzeile02.Size = New System.Drawing.Size(316, 20)
        Me.inpTextzeile02.TabIndex = 8
        Me.inpTextzeile02.WertVorStellen = False
        '
        'inpTextzeile05
        '
        Me.inpTextzeile05.AnzDezimalzahlen = 0
        Me.inpTextzeile05.BearbNummer = 0
        Me.inpTextzeile05.Fehlermeldungen = False
        Me.inpTextzeile05.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpTextzeile05.KeinMinus = False
        Me.inpTextzeile05.KeinTausendPkt = False
        Me.inpTextzeile05.Location = New System.Drawing.Point(40, 117)
        Me.inpTextzeile05.MaxWert = 20.0R
        Me.inpTextzeile05.MinWert = CType(0, Decimal)
        Me.inpTextzeile05.Name = "inpTextzeile05"
        Me.inpTextzeile05.oldWert = Nothing
        Me.inpTextzeile05.Size = New System.Drawing.Size(316, 20)
        Me.inpTextzeile05.TabIndex = 11
        Me.inpTextzeile05.WertVorStellen = False
        '
        'inpTextzeile04
        '
        Me.inpTextzeile04.AnzDezimalzahlen = 0
        Me.inpTextzeile04.BearbNummer = 0
        Me.inpTextzeile04.Fehlermeldungen = False
        Me.inpTextzeile04.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpTextzeile04.KeinMinus = False
        Me.inpTextzeile04.KeinTausendPkt = False
        Me.inpTextzeile04.Location = New System.Drawing.Point(40, 96)
        Me.inpTextzeile04.MaxWert = 20.0R
        Me.inpTextzeile04.MinWert = CType(0, Decimal)
        Me.inpTextzeile04.Name = "inpTextzeile04"
        Me.inpTextzeile04.oldWert = Nothing
        Me.inpTextzeile04.Size = New System.Drawing.Size(316, 20)
        Me.inpTextzeile04.TabIndex = 10
        Me.inpTextzeile04.WertVorStellen = False
        '
        'inpTextzeile03
        '
        Me.inpTextzeile03.AnzDezimalzahlen = 0
        Me.inpTextzeile03.BearbNummer = 0
        Me.inpTextzeile03.Fehlermeldungen = False
        Me.inpTextzeile03.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpTextzeile03.KeinMinus = False
        Me.inpTextzeile03.KeinTausendPkt = False
        Me.inpTextzeile03.Location = New System.Drawing.Point(40, 75)
        Me.inpTextzeile03.MaxWert = 20.0R
        Me.inpTextzeile03.MinWert = CType(0, Decimal)
        Me.inpTextzeile03.Name = "inpTextzeile03"
        Me.inpTextzeile03.oldWert = Nothing
        Me.inpTextzeile03.Size = New System.Drawing.Size(316, 20)
        Me.inpTextzeile03.TabIndex = 9
        Me.inpTextzeile03.WertVorStellen = False
        '
        'inpTextzeile08
        '
        Me.inpTextzeile08.AnzDezimalzahlen = 0
        Me.inpTextzeile08.BearbNummer = 0
        Me.inpTextzeile08.Fehlermeldungen = False
        Me.inpTextzeile08.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpTextzeile08.KeinMinus = False
        Me.inpTextzeile08.KeinTausendPkt = False
        Me.inpTextzeile08.Location = New System.Drawing.Point(40, 180)
        Me.inpTextzeile08.MaxWert = 20.0R
        Me.inpTextzeile08.MinWert = CType(0, Decimal)
        Me.inpTextzeile08.Name = "inpTextzeile08"
        Me.inpTextzeile08.oldWert = Nothing
        Me.inpTextzeile08.Size = New System.Drawing.Size(316, 20)
        Me.inpTextzeile08.TabIndex = 14
        Me.inpTextzeile08.WertVorStellen = False
        '
        'inpTextzeile07
        '
        Me.inpTextzeile07.AnzDezimalzahlen = 0
        Me.inpTextzeile07.BearbNummer = 0
        Me.inpTextzeile07.Fehlermeldungen = False
        Me.inpTextzeile07.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpTextzeile07.KeinMinus = False
        Me.inpTextzeile07.KeinTausendPkt = False
        Me.inpTextzeile07.Location = New System.Drawing.Point(40, 159)
        Me.inpTextzeile07.MaxWert = 20.0R
        Me.inpTextzeile07.MinWert = CType(0, Decimal)
        Me.inpTextzeile07.Name = "inpTextzeile07"
        Me.inpTextzeile07.oldWert = Nothing
        Me.inpTextzeile07.Size = New System.Drawing.Size(316, 20)
        Me.inpTextzeile07.TabIndex = 13
        Me.inpTextzeile07.WertVorStellen = False
        '
        'inpTextzeile06
        '
        Me.inpTextzeile06.AnzDezimalzahlen = 0
        Me.inpTextzeile06.BearbNummer = 0
        Me.inpTextzeile06.Fehlermeldungen = False
        Me.inpTextzeile06.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpTextzeile06.KeinMinus = False
        Me.inpTextzeile06.KeinTausendPkt = False
        Me.inpTextzeile06.Location = New System.Drawing.Point(40, 138)
        Me.inpTextzeile06.MaxWert = 20.0R
        Me.inpTextzeile06.MinWert = CType(0, Decimal)
        Me.inpTextzeile06.Name = "inpTextzeile06"
        Me.inpTextzeile06.oldWert = Nothing
        Me.inpTextzeile06.Size = New System.Drawing.Size(316, 20)
        Me.inpTextzeile06.TabIndex = 12
        Me.inpTextzeile06.WertVorStellen = False
        '
        'inpTextzeile11
        '
        Me.inpTextzeile11.AnzDezimalzahlen = 0
        Me.inpTextzeile11.BearbNummer = 0
        Me.inpTextzeile11.Fehlermeldungen = False
        Me.inpTextzeile11.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpTextzeile11.KeinMinus = False
        Me.inpTextzeile11.KeinTausendPkt = False
        Me.inpTextzeile11.Location = New System.Drawing.Point(40, 243)
        Me.inpTextzeile11.MaxWert = 20.0R
        Me.inpTextzeile11.MinWert = CType(0, Decimal)
        Me.inpTextzeile11.Name = "inpTextzeile11"
        Me.inpTextzeile11.oldWert = Nothing
        Me.inpTextzeile11.Size = New System.Drawing.Size(316, 20)
        Me.inpTextzeile11.TabIndex = 17
        Me.inpTextzeile11.WertVorStellen = False
        '
        'inpTextzeile10
        '
        Me.inpTextzeile10.AnzDezimalzahlen = 0
        Me.inpTextzeile10.BearbNummer = 0
        Me.inpTextzeile10.Fehlermeldungen = False
        Me.inpTextzeile10.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpTextzeile10.KeinMinus = False
        Me.inpTextzeile10.KeinTausendPkt = False
        Me.inpTextzeile10.Location = New System.Drawing.Point(40, 222)
        Me.inpTextzeile10.MaxWert = 20.0R
        Me.inpTextzeile10.MinWert = CType(0, Decimal)
        Me.inpTextzeile10.Name = "inpTextzeile10"
        Me.inpTextzeile10.oldWert = Nothing
        Me.inpTextzeile10.Size = New System.Drawing.Size(316, 20)
        Me.inpTextzeile10.TabIndex = 16
        Me.inpTextzeile10.WertVorStellen = False
        '
        'inpTextzeile09
        '
        Me.inpTextzeile09.AnzDezimalzahlen = 0
        Me.inpTextzeile09.BearbNummer = 0
        Me.inpTextzeile09.Fehlermeldungen = False
        Me.inpTextzeile09.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpTextzeile09.KeinMinus = False
        Me.inpTextzeile09.KeinTausendPkt = False
        Me.inpTextzeile09.Location = New System.Drawing.Point(40, 201)
        Me.inpTextzeile09.MaxWert = 20.0R
        Me.inpTextzeile09.MinWert = CType(0, Decimal)
        Me.inpTextzeile09.Name = "inpTextzeile09"
        Me.inpTextzeile09.oldWert = Nothing
        Me.inpTextzeile09.Size = New System.Drawing.Size(316, 20)
        Me.inpTextzeile09.TabIndex = 15
        Me.inpTextzeile09.WertVorStellen = False
        '
        'inpTextzeile14
        '
        Me.inpTextzeile14.AnzDezimalzahlen = 0
        Me.inpTextzeile14.BearbNummer = 0
        Me.inpTextzeile14.Fehlermeldungen = False
        Me.inpTextzeile14.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpTextzeile14.KeinMinus = False
        Me.inpTextzeile14.KeinTausendPkt = False
        Me.inpTextzeile14.Location = New System.Drawing.Point(40, 306)
        Me.inpTextzeile14.MaxWert = 20.0R
        Me.inpTextzeile14.MinWert = CType(0, Decimal)
        Me.inpTextzeile14.Name = "inpTextzeile14"
        Me.inpTextzeile14.oldWert = Nothing
        Me.inpTextzeile14.Size = New System.Drawing.Size(316, 20)
        Me.inpTextzeile14.TabIndex = 20
        Me.inpTextzeile14.WertVorStellen = False
        '
        'inpTextzeile13
        '
        Me.inpTextzeile13.AnzDezimalzahlen = 0
        Me.inpTextzeile13.BearbNummer = 0
        Me.inpTextzeile13.Fehlermeldungen = False
        Me.inpTextzeile13.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpTextzeile13.KeinMinus = False
        Me.inpTextzeile13.KeinTausendPkt = False
        Me.inpTextzeile13.Location = New System.Drawing.Point(40, 285)
        Me.inpTextzeile13.MaxWert = 20.0R
        Me.inpTextzeile13.MinWert = CType(0, Decimal)
        Me.inpTextzeile13.Name = "inpTextzeile13"
        Me.inpTextzeile13.oldWert = Nothing
        Me.inpTextzeile13.Size = New System.Drawing.Size(316, 20)
        Me.inpTextzeile13.TabIndex = 19
        Me.inpTextzeile13.WertVorStellen = False
        '
        'inpTextzeile12
        '
        Me.inpTextzeile12.AnzDezimalzahlen = 0
        Me.inpTextzeile12.BearbNummer = 0
        Me.inpTextzeile12.Fehlermeldungen = False
        Me.inpTextzeile12.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpTextzeile12.KeinMinus = False
        Me.inpTextzeile12.KeinTausendPkt = False
        Me.inpTextzeile12.Location = New System.Drawing.Point(40, 264)
        Me.inpTextzeile12.MaxWert = 20.0R
        Me.inpTextzeile12.MinWert = CType(0, Decimal)
        Me.inpTextzeile12.Name = "inpTextzeile12"
        Me.inpTextzeile12.oldWert = Nothing
        Me.inpTextzeile12.Size = New System.Drawing.Size(316, 20)
        Me.inpTextzeile12.TabIndex = 18
        Me.inpTextzeile12.WertVorStellen = False
        '
        'cmdBeenden
        '
        Me.cmdBeenden.Location = New System.Drawing.Point(270, 331)
        Me.cmdBeenden.Name = "cmdBeenden"
        Me.cmdBeenden.Size = New System.Drawing.Size(86, 34)
        Me.cmdBeenden.TabIndex = 21
        Me.cmdBeenden.Text = "Schließen"
        Me.cmdBeenden.UseVisualStyleBackColor = True
        '
        'frmÜberweisTexte
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(368, 377)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdBeenden)
        Me.Controls.Add(Me.inpTextzeile14)
        Me.Controls.Add(Me.inpTextzeile13)
        Me.Controls.Add(Me.inpTextzeile12)
        Me.Controls.Add(Me.inpTextzeile11)
        Me.Controls.Add(Me.inpTextzeile10)
        Me.Controls.Add(Me.inpTextzeile09)
        Me.Controls.Add(Me.inpTextzeile08)
        Me.Controls.Add(Me.inpTextzeile07)
        Me.Controls.Add(Me.inpTextzeile06)
        Me.Controls.Add(Me.inpTextzeile05)
        Me.Controls.Add(Me.inpTextzeile04)
        Me.Controls.Add(Me.inpTextzeile03)
        Me.Controls.Add(Me.inpTextzeile02)
        Me.Controls.Add(Me.inpTextzeile01)
        Me.Controls.Add(Me.inpTextzeile00)
        Me.Name = "frmÜberweisTexte"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Überweisungstexte"
        Me.Controls.SetChildIndex(Me.inpTextzeile00, 0)
        Me.Controls.SetChildIndex(Me.inpTextzeile01, 0)
        Me.Controls.SetChildIndex(Me.inpTextzeile02, 0)
        Me.Controls.SetChildIndex(Me.inpTextzeile03, 0)
        Me.Controls.SetChildIndex(Me.inpTextzeile04, 0)
        Me.Controls.SetChildIndex(Me.inpTextzeile05, 0)
        Me.Controls.SetChildIndex(Me.inpTextzeile06, 0)
        Me.Controls.SetChildIndex(Me.inpTextzeile07, 0)
        Me.Controls.SetChildIndex(Me.inpTextzeile08, 0)
        Me.Controls.SetChildIndex(Me.inpTextzeile09, 0)
        Me.Controls.SetChildIndex(Me.inpTextzeile10, 0)
        Me.Controls.SetChildIndex(Me.inpTextzeile11, 0)
        Me.Controls.SetChildIndex(Me.inpTextzeile12, 0)
        Me.Controls.SetChildIndex(Me.inpTextzeile13, 0)
        Me.Controls.SetChildIndex(Me.inpTextzeile14, 0)
        Me.Controls.SetChildIndex(Me.cmdBeenden, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents inpTextzeile00 As InputFeld.InputField
    Friend WithEvents inpTextzeile01 As InputFeld.InputField
    Friend WithEvents inpTextzeile02 As InputFeld.InputField
    Friend WithEvents inpTextzeile05 As InputFeld.InputField
    Friend WithEvents inpTextzeile04 As InputFeld.InputField
    Friend WithEvents inpTextzeile03 As InputFeld.InputField
    Friend WithEvents inpTextzeile08 As InputFeld.InputField
    Friend WithEvents inpTextzeile07 As InputFeld.InputField
    Friend WithEvents inpTextzeile06 As InputFeld.InputField
    Friend WithEvents inpTextzeile11 As InputFeld.InputField
    Friend WithEvents inpTextzeile10 As InputFeld.InputField
    Friend WithEvents inpTextzeile09 As InputFeld.InputField
    Friend WithEvents inpTextzeile14 As InputFeld.InputField
    Friend WithEvents inpTextzeile13 As InputFeld.InputField
    Friend WithEvents inpTextzeile12 As InputFeld.InputField
    Friend WithEvents cmdBeenden As System.Windows.Forms.Button
End Class
