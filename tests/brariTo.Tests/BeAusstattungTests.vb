Imports Xunit

Partial Public Class BeStammTests
    ' BE-Ausstattung on a data folder made from the schema: a record for each of two units, with rooms, kitchens and
    ' baths typed and Keller ticked, is stored; the tab shown on the second unit, still without a record, leaves the
    ' first unit's date and box.
    <Fact>
    Public Sub Ausstattung_ZweiEinheitenAnlegen()
        Dim frm = Stamm()
        For Each eingabe In {"3,1,1", "2,1,2"}
            Dim zahl = eingabe.Split(","c)
            Tab(frm, 0)
            CType(Feld(frm, "TabControl"), TabControl).SelectedTab = CType(Feld(frm, "tabBeAusstattung"), TabPage)
            Menü(frm, "tsAusstattungNeu").PerformClick()
            Eingeben(frm, "inpanzZimmer", zahl(0), "inpanzKueche")
            Eingeben(frm, "inpanzKueche", zahl(1), "inpanzBad")
            Eingeben(frm, "inpanzBad", zahl(2), "inpanzZimmer")
            CType(Feld(frm, "chkKeller"), CheckBox).Checked = True
            frm.tscmdNextDS_Click(Nothing, EventArgs.Empty)
        Next
        Assert.Empty(meldungen)
        Dim ab = Date.Today.ToString("01.MM.yyyy 00:00:00")
        Assert.Equal("12,3," & ab & ",3,1,1,True / 12,4," & ab & ",2,1,2,True", Werte("SELECT ObjNr, BeNr, gueltigAb, anzZimmer, anzKueche, anzBad, Keller FROM BeAusstattung ORDER BY BeNr"))
    End Sub

    ' Paging on the Ausstattung tab shows the unit paged to: unit 4, without a record, gets its own, Garten ticked
    ' there is stored in its row only, and paging back shows unit 3's rooms; leaving a field there or on the tenant
    ' tab then saves once, not once for each unit shown before.
    <Fact>
    Public Sub Ausstattung_BlätternZeigtUndÄndertDieAngezeigteEinheit()
        Dim frm = Stamm()
        CType(Feld(frm, "TabControl"), TabControl).SelectedTab = CType(Feld(frm, "tabBeAusstattung"), TabPage)
        Menü(frm, "tsAusstattungNeu").PerformClick()
        Eingeben(frm, "inpanzZimmer", "3", "inpanzKueche")
        frm.tscmdNextDS_Click(Nothing, EventArgs.Empty)
        Menü(frm, "tsAusstattungNeu").PerformClick()
        CType(Feld(frm, "chkGarten"), CheckBox).Checked = True
        frm.tscmdPrevDS_Click(Nothing, EventArgs.Empty)
        Assert.Equal("3", Feld(frm, "inpanzZimmer").Text)
        Assert.Equal("3,3,False / 4,0,True", Werte("SELECT BeNr, anzZimmer, Garten FROM BeAusstattung ORDER BY BeNr"))
        Dim leave = GetType(Control).GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).First(Function(f) f.Name = "LeaveEvent" Or f.Name = "EventLeave").GetValue(Nothing)
        For Each name In {"inpanzZimmer", "inpBnKautionBetrag"}
            Dim events = CType(GetType(ComponentModel.Component).GetProperty("Events", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Feld(frm, name)), ComponentModel.EventHandlerList)
            Assert.Single(events(leave).GetInvocationList())
        Next
    End Sub

    ' Keys: of two new ones, the first marked as handed out and the second deleted are stored so and shown so after
    ' paging back; marked as not handed out, the first moves back.
    <Fact>
    Public Sub Ausstattung_SchlüsselAusgebenLöschenZurücknehmen()
        Dim frm = Stamm()
        CType(Feld(frm, "TabControl"), TabControl).SelectedTab = CType(Feld(frm, "tabBeAusstattung"), TabPage)
        Menü(frm, "tsAusstattungNeu").PerformClick()
        Dim liste = CType(Feld(frm, "listSchluessel"), ListBox), ausgegeben = CType(Feld(frm, "listSchluesselAusg"), ListBox)
        For Each nummer In {"S-101", "S-102"}
            dialoge("Form") = Sub(d)
                                  d.Controls.OfType(Of TextBox).First().Text = nummer
                                  d.AcceptButton.PerformClick()
                              End Sub
            CType(Feld(frm, "cmdNeuSchlAusstattung"), Button).PerformClick()
        Next
        liste.SelectedIndex = 0
        CType(Feld(frm, "cmdMarkAsAusg"), Button).PerformClick()
        liste.SelectedIndex = 0
        CType(Feld(frm, "cmdLoeschenSchlAusstattung"), Button).PerformClick()
        frm.tscmdNextDS_Click(Nothing, EventArgs.Empty)
        frm.tscmdPrevDS_Click(Nothing, EventArgs.Empty)
        Assert.Equal("|S-101", String.Join(",", liste.Items.Cast(Of String)) & "|" & String.Join(",", ausgegeben.Items.Cast(Of String)))
        Assert.Equal(",S-101", Werte("SELECT SchluesselNummern, SchluesselNummernAusgegeben FROM BeAusstattung"))
        ausgegeben.SelectedIndex = 0
        CType(Feld(frm, "cmdMarkAsNotAusg"), Button).PerformClick()
        Assert.Equal("S-101,", Werte("SELECT SchluesselNummern, SchluesselNummernAusgegeben FROM BeAusstattung"))
        Assert.Empty(meldungen)
    End Sub
End Class
