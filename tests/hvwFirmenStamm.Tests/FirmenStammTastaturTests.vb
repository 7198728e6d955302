Imports Xunit

Partial Public Class FirmenStammTests
    ' Month and year of a new Kat-Satz, typed into the dialog that "Neu" opens, give its date.
    <Fact>
    Public Sub KatSatz_DatumImDialogGetippt()
        Using frm = Öffnen()
            Seite(frm, 1)
            Dim imDialog As EventHandler = Nothing
            imDialog = Sub()
                           Dim dlg = Application.OpenForms.OfType(Of Global.hvwFirmenStamm.frmNeu).FirstOrDefault(Function(f) f.Visible)
                           If dlg Is Nothing Then Return
                           RemoveHandler Application.Idle, imDialog
                           Eintippen(dlg, "inpDatum=03.2024")
                           CType(Feld(dlg, "cmdOK"), Button).PerformClick()
                       End Sub
            AddHandler Application.Idle, imDialog
            frm.tscmdNeu.PerformClick()
            RemoveHandler Application.Idle, imDialog
        End Using
        Assert.Equal({"01.03.2024 00:00:00"}, Werte("SELECT KatDatum FROM KatSaetze WHERE KatDatum = #3/1/2024#"))
    End Sub
End Class
