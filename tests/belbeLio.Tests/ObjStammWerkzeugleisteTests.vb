Imports Xunit

Partial Public Class ObjStammTests
    ' Termin-Verwaltung in the tool strip makes an appointment named after the object; "Neuer Anruf" opens the object's
    ' call list with a new call of the object.
    <Fact>
    Public Sub Werkzeugleiste_TerminUndAnrufZumObjekt()
        dialoge("frmNeuTermin") = Sub(d) CType(Feld(d, "cmdTerminSpeichern"), Button).PerformClick()
        dialoge("frmAnruflisten") = Sub(d) d.Close()
        Using frm = Öffnen()
            frm.tscmdTerminVerw.PerformClick()
            CType(Knopf(frm, "ToolBar", "tscmdAnrufliste"), ToolStripDropDownItem).DropDownItems("tsMenuItemNeuerAnruf").PerformClick()
        End Using
        Assert.Equal("0001 / Gasse 1", Zeile("SELECT TEName FROM Termine"))
        Assert.Equal("1", Zeile("SELECT AnrufObjNr FROM AnrufListen"))
    End Sub
End Class
