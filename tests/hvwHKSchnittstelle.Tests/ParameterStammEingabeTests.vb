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

    ' "Formate Bearbeiten": once Zahl's only format is deleted (answered with Yes), Zahl chosen again shows no format; a
    ' name typed there and a second delete change none of the other data types' formats.
    <Fact>
    Public Sub Zeichenformate_DatentypOhneFormat()
        Dim dialog As EventHandler = Sub()
                                         For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso x.Visible).ToArray
                                             If f.GetType.Name = "MessageBoxForm" Then
                                                 f.Controls.OfType(Of Button).First(Function(b) b.Text = "Yes").PerformClick()
                                             ElseIf TypeOf f Is frmHKZeichenFormate AndAlso f.Tag Is Nothing Then
                                                 f.Tag = "gespielt"
                                                 Dim typen = CType(f.Controls.Find("lstDatentypen", True)(0), ListBox)
                                                 typen.SelectedIndex = 1
                                                 CType(f, frmHKZeichenFormate).tscmdLoeschen_Click(Nothing, Nothing)
                                                 typen.SelectedIndex = 0
                                                 typen.SelectedIndex = 1
                                                 Eintippen(f, "inpFormatName=Neu")
                                                 Drücken(f, Keys.Tab)
                                                 CType(f, frmHKZeichenFormate).tscmdLoeschen_Click(Nothing, Nothing)
                                                 f.Close()
                                             End If
                                         Next
                                     End Sub
        AddHandler Application.Idle, dialog
        Using frm = Öffnen(New frmHKParameterStamm)
            Klicken(frm, "btnEditHkFeld")
            Klicken(frm, "btnEditFormate")
        End Using
        RemoveHandler Application.Idle, dialog
        Assert.Equal({"1;A (Alphanumerische Zeichen)", "3;gezonte Felder (Betragsfelder TECHEM)", "4;ista Datumsformat", "5;TECHEM Datumsformat", "6;TECHEM Datumsformat", "7;Jahr 2stellig"},
                     allg.abfrageAusführen("SELECT FormatID, FormatName FROM HKZeichenFormate ORDER BY FormatID").Rows.Cast(Of DataRow).Select(Function(r) String.Join(";", r.ItemArray)))
    End Sub
End Class
