<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLizenzTest
    Inherits System.Windows.Forms.Form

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
        Me.dgLizenzView = New System.Windows.Forms.DataGridView()
        Me.btnBuy = New System.Windows.Forms.Button()
        Me.lblZahlBetrag = New System.Windows.Forms.Label()
        CType(Me.dgLizenzView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgLizenzView
        '
        Me.dgLizenzView.AllowUserToAddRows = False
        Me.dgLizenzView.AllowUserToDeleteRows = False
        Me.dgLizenzView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLizenzView.Location = New System.Drawing.Point(12, 12)
        Me.dgLizenzView.Name = "dgLizenzView"
        Me.dgLizenzView.Size = New System.Drawing.Size(432, 398)
        Me.dgLizenzView.TabIndex = 1
        '
        'btnBuy
        '
        Me.btnBuy.Location = New System.Drawing.Point(369, 416)
        Me.btnBuy.Name = "btnBuy"
        Me.btnBuy.Size = New System.Drawing.Size(75, 23)
        Me.btnBuy.TabIndex = 2
        Me.btnBuy.Text = "Kaufen!"
        Me.btnBuy.UseVisualStyleBackColor = True
        '
        'lblZahlBetrag
        '
        Me.lblZahlBetrag.AutoSize = True
        Me.lblZahlBetrag.Location = New System.Drawing.Point(12, 423)
        Me.lblZahlBetrag.Name = "lblZahlBetrag"
        Me.lblZahlBetrag.Size = New System.Drawing.Size(93, 13)
        Me.lblZahlBetrag.TabIndex = 3
        Me.lblZahlBetrag.Text = "Warenkorb: 0,00€"
        '
        'frmLizenzTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(465, 445)
        Me.Controls.Add(Me.lblZahlBetrag)
        Me.Controls.Add(Me.btnBuy)
        Me.Controls.Add(Me.dgLizenzView)
        Me.Name = "frmLizenzTest"
        Me.Text = "frmLizenzTest"
        CType(Me.dgLizenzView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgLizenzView As DataGridView
    Friend WithEvents btnBuy As Button
    Friend WithEvents lblZahlBetrag As Label
End Class
