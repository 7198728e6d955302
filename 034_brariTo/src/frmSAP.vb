''' <summary>
''' Shows the fields of the DataRow in BeRow for editing and writes changes straight back into that
''' row, so the caller must set BeRow (and optionally adressName) before the form loads. Without a
''' row, the inputs are disabled and nothing is loaded.
''' </summary>
Public Class frmSAP
  Public BeRow As DataRow
  Public adressName As String = ""

  Private Sub frmSAP_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    MenuBar.Visible = False
    ToolBar.Visible = False

    If BeRow Is Nothing Then
      inpBnKostenStelle.Enabled = False
      inpPersNr.Enabled = False
      inpBnKuerzungsproz.Enabled = False
      chkaktpas.Enabled = False
      Exit Sub
    End If

    Me.Text = "SAP Angaben für:"

    If adressName IsNot Nothing AndAlso adressName.Length > 0 Then
      lblAdressname.Text = adressName
    End If


    SetTextbox(inpBnKostenStelle)
    SetTextbox(inpPersNr)
    SetTextbox(inpBnKuerzungsproz)
    chkaktpas.Checked = BeRow("aktpas")

  End Sub

  Private Sub SetTextbox(ByVal tb As InputFeld.InputField)
    ' The column name is the control name without its three-character prefix, so inpPersNr reads
    ' the column PersNr.
    Dim DbFieldName = tb.Name.Substring(3)
    tb.Text = ""
    ' A missing column or an unconvertible value leaves the box empty without any message.
    Try
      If Not BeRow.IsNull(DbFieldName) Then
        tb.Text = BeRow(DbFieldName)
      End If
    Catch ex As Exception

    End Try
  End Sub

  Private Sub SetDbField(ByVal tb As InputFeld.InputField)
    Dim DbFieldName = tb.Name.Substring(3)
    Try
      ' A rejected value is reported to the user; the row keeps its old value.
      BeRow(DbFieldName) = tb.Text
    Catch ex As Exception
      MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Try

  End Sub

  Private Sub inpLeave_Speichern(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
  inpBnKostenStelle.Leave,
  inpPersNr.Leave,
  inpBnKuerzungsproz.Leave

    ' Leaving a field saves its text back to the row.
    SetDbField(sender)
  End Sub


  Private Sub chkaktpas_CheckedChanged(sender As Object, e As EventArgs) Handles chkaktpas.CheckedChanged
    ' Setting Checked during Load also fires this, writing the same aktpas value back.
    BeRow("aktpas") = chkaktpas.Checked
  End Sub
End Class
