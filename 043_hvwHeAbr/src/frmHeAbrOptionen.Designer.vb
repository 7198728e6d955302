<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHeAbrOptionen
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHeAbrOptionen))
        Me.chkHeAufteil = New System.Windows.Forms.CheckBox()
        Me.chkHeKeinSv_ObjTeil = New System.Windows.Forms.CheckBox()
        Me.chkHeKeinSVAbrVorm_ObjTeil = New System.Windows.Forms.CheckBox()
        Me.chkHekeinSvAuswVorm_HeTeil = New System.Windows.Forms.CheckBox()
        Me.cmdClose = New System.Windows.Forms.Button()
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
        Me.imgToolstrip.Images.SetKeyName(8, "Periode.png")
        '
        'chkHeAufteil
        '
        Me.chkHeAufteil.AutoSize = True
        Me.chkHeAufteil.Location = New System.Drawing.Point(12, 12)
        Me.chkHeAufteil.Name = "chkHeAufteil"
        Me.chkHeAufteil.Size = New System.Drawing.Size(324, 30)
        Me.chkHeAufteil.TabIndex = 6
        Me.chkHeAufteil.Text = "He-Teil soll erstellt werden" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Aufteilung des Objekt" &
    "ergebnisses und Ausdruck der He-Konten"
        Me.chkHeAufteil.UseVisualStyleBackColor = True
        '
        'chkHeKeinSv_ObjTeil
        '
        Me.chkHeKeinSv_ObjTeil.AutoSize = True
        Me.chkHeKeinSv_ObjTeil.Location = New System.Drawing.Point(12, 48)
        Me.chkHeKeinSv_ObjTeil.Name = "chkHeKeinSv_ObjTeil"
        Me.chkHeKeinSv_ObjTeil.Size = New System.Drawing.Size(252, 17)
        Me.chkHeKeinSv_ObjTeil.TabIndex = 7
        Me.chkHeKeinSv_ObjTeil.Text = "k e i n   ""gebuchter Saldovortrag"" im Objekt-Teil"
        Me.chkHeKeinSv_ObjTeil.UseVisualStyleBackColor = True
        '
        'chkHeKeinSVAbrVorm_ObjTeil
        '
        Me.chkHeKeinSVAbrVorm_ObjTeil.AutoSize = True
        Me.chkHeKeinSVAbrVorm_ObjTeil.Location = New System.Drawing.Point(12, 71)
        Me.chkHeKeinSVAbrVorm_ObjTeil.Name = "chkHeKeinSVAbrVorm_ObjTeil"
        Me.chkHeKeinSVAbrVorm_ObjTeil.Size = New System.Drawing.Size(328, 17)
        Me.chkHeKeinSVAbrVorm_ObjTeil.TabIndex = 8
        Me.chkHeKeinSVAbrVorm_ObjTeil.Text = "k e i n   Saldovortrag ""Abrechnung Vormonate"" im Objekt-Teil    "
        Me.chkHeKeinSVAbrVorm_ObjTeil.UseVisualStyleBackColor = True
        '
        'chkHekeinSvAuswVorm_HeTeil
        '
        Me.chkHekeinSvAuswVorm_HeTeil.AutoSize = True
        Me.chkHekeinSvAuswVorm_HeTeil.Location = New System.Drawing.Point(12, 94)
        Me.chkHekeinSvAuswVorm_HeTeil.Name = "chkHekeinSvAuswVorm_HeTeil"
        Me.chkHekeinSvAuswVorm_HeTeil.Size = New System.Drawing.Size(380, 30)
        Me.chkHekeinSvAuswVorm_HeTeil.TabIndex = 9
        Me.chkHekeinSvAuswVorm_HeTeil.Text = "k e i n   Saldovortrag im HE-Teil ,  ausgewiesen werden nur die Buchungen" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "innerhalb d" &
    "er Abrechnungsperiode"
        Me.chkHekeinSvAuswVorm_HeTeil.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(308, 140)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(84, 31)
        Me.cmdClose.TabIndex = 10
        Me.cmdClose.Text = "Schließen"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'frmHeAbrOptionen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(404, 183)
        Me.Controls.Add(Me.chkHeAufteil)
        Me.Controls.Add(Me.chkHeKeinSVAbrVorm_ObjTeil)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.chkHeKeinSv_ObjTeil)
        Me.Controls.Add(Me.chkHekeinSvAuswVorm_HeTeil)
        Me.Name = "frmHeAbrOptionen"
        Me.Text = "frmHeAbrOptionen"
        Me.Controls.SetChildIndex(Me.chkHekeinSvAuswVorm_HeTeil, 0)
        Me.Controls.SetChildIndex(Me.chkHeKeinSv_ObjTeil, 0)
        Me.Controls.SetChildIndex(Me.cmdClose, 0)
        Me.Controls.SetChildIndex(Me.chkHeKeinSVAbrVorm_ObjTeil, 0)
        Me.Controls.SetChildIndex(Me.chkHeAufteil, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents chkHeAufteil As CheckBox
    Friend WithEvents chkHeKeinSv_ObjTeil As CheckBox
    Friend WithEvents chkHeKeinSVAbrVorm_ObjTeil As CheckBox
    Friend WithEvents chkHekeinSvAuswVorm_HeTeil As CheckBox
    Friend WithEvents cmdClose As Button
End Class
