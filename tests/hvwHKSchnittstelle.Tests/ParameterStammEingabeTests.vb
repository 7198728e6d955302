Imports hvwHKSchnittstelle
Imports Xunit

Partial Public Class HKSchnittstelleTests
    ' A new provider's name, street, postcode and town (in the order of the Tab key) and a new record type's name, each
    ' typed right after its button over the preset text, are kept as typed.
    <Fact>
    Public Sub ParameterStamm_NeueFirmaUndSatzartEintippen()
        Using frm = Öffnen(New frmHKParameterStamm)
            CType(frm.Controls.Find("btnNewHkFirma", True)(0), Button).PerformClick()
            For Each eingabe In {"Brunata", "Gasse 1", "1100", "Wien"}
                Tippen(frm, eingabe)
                Drücken(frm, Keys.Tab)
            Next
            CType(frm.Controls.Find("btnNewHkSatzArt", True)(0), Button).PerformClick()
            Tippen(frm, "B-Satz")
            Drücken(frm, Keys.Tab)
        End Using
        Assert.Equal("Brunata;Gasse 1;1100;Wien", String.Join(";", allg.abfrageAusführen("SELECT HKFFAHvName, HKFFAHvAnschrift, HKFFAHvPlz, HKFFAHvOrt FROM HKFirmenstamm WHERE HKFFAHvNr = 5").Rows(0).ItemArray))
        Assert.Equal("5;B-Satz", String.Join(";", allg.abfrageAusführen("SELECT HKSAHKCFaNr, HKSABezeichnung FROM HKSatzArt WHERE HKSANr = 14").Rows(0).ItemArray))
    End Sub

    ' A length typed into a field moves the following fields' starts. Closing the form after a new firm's first record
    ' type, which has no fields, shows no error and leaves the layouts as they are (Mono validates every field on Close).
    <Fact>
    Public Sub ParameterStamm_FeldlaengeVerschiebtFolgendeFelder()
        Info.AllgError.autoMail = True
        Using frm = Öffnen(New frmHKParameterStamm)
            Wählen(frm, "cmbHkFirmen", "ista")
            Wählen(frm, "cmbHKSatzart", "Abnehmer-Daten")
            CType(frm.Controls.Find("btnEditHkFeld", True)(0), Button).PerformClick()
            Eintippen(frm, "inpHKSLen=5")
            Drücken(frm, Keys.Tab)
            For Each knopf In {"btnNewHkFirma", "btnNewHkSatzArt"}
                CType(frm.Controls.Find(knopf, True)(0), Button).PerformClick()
                Tippen(frm, "Kalo")
                Drücken(frm, Keys.Tab)
            Next
            frm.Close()
        End Using
        Assert.Null(Info.AllgError.ErrorReport)
        Assert.Equal("1;6;16;20", String.Join(";", allg.abfrageAusführen("SELECT HKSZeichenposBeginn FROM HKSatzaufbau WHERE HKSHKSAID = 5 AND HKSFeldId <= 4 ORDER BY HKSFeldId").Rows.Cast(Of DataRow).Select(Function(r) r(0))))
    End Sub

    ' "Satzart löschen", answered with Yes, removes the chosen record type and its fields; the provider's other record
    ' types and their fields stay.
    <Fact>
    Public Sub ParameterStamm_SatzartLoeschen()
        Dim ja As EventHandler = Sub()
                                     For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible AndAlso x.GetType.Name = "MessageBoxForm").ToArray
                                         f.Controls.OfType(Of Button).First(Function(b) b.Text = "Yes").PerformClick()
                                     Next
                                 End Sub
        AddHandler Application.Idle, ja
        Using frm = Öffnen(New frmHKParameterStamm)
            Wählen(frm, "cmbHkFirmen", "ista")
            Wählen(frm, "cmbHKSatzart", "Abnehmer-Daten")
            Klicken(frm, "btnDeleteHkSatzArt")
        End Using
        RemoveHandler Application.Idle, ja
        Assert.Equal({6, 7}, allg.abfrageAusführen("SELECT HKSANr FROM HKSatzArt WHERE HKSAHKCFaNr = 2 ORDER BY HKSANr").Rows.Cast(Of DataRow).Select(Function(r) CInt(r(0))))
        Assert.Equal({6, 7}, allg.abfrageAusführen("SELECT DISTINCT HKSHKSAID FROM HKSatzaufbau WHERE HKSHKSAID IN (5, 6, 7) ORDER BY HKSHKSAID").Rows.Cast(Of DataRow).Select(Function(r) CInt(r(0))))
    End Sub
End Class
