Partial Class welvoVik
    Inherits quariRa.hvwStandardForm

    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents tabAnschrift As TabPage
    Friend WithEvents tabStamm2 As TabPage
    Friend WithEvents tabStamm3 As TabPage
    Friend WithEvents tabStamm4 As TabPage
    Friend WithEvents tabAnreden As TabPage
    Friend WithEvents tabKonten As TabPage
    Friend WithEvents tabIndexBez As TabPage
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents inpMandName1 As InputFeld.InputField
    Friend WithEvents Label1 As Label
    Friend WithEvents inpMandName3 As InputFeld.InputField
    Friend WithEvents Label3 As Label
    Friend WithEvents inpMandName2 As InputFeld.InputField
    Friend WithEvents Label2 As Label
    Friend WithEvents inpMandOrt As InputFeld.InputField
    Friend WithEvents Label6 As Label
    Friend WithEvents inpMandPLZ As InputFeld.InputField
    Friend WithEvents Label5 As Label
    Friend WithEvents inpMandAnschrift As InputFeld.InputField
    Friend WithEvents Label4 As Label
    Friend WithEvents inpMandNat As InputFeld.InputField
    Friend WithEvents Label7 As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents inpMandUID As InputFeld.InputField
    Friend WithEvents Label13 As Label
    Friend WithEvents inpMandMahn As InputFeld.InputField
    Friend WithEvents Label12 As Label
    Friend WithEvents inpMandBagatell As InputFeld.InputField
    Friend WithEvents Label11 As Label
    Friend WithEvents inpMandDVR As InputFeld.InputField
    Friend WithEvents Label10 As Label
    Friend WithEvents inpMandFax As InputFeld.InputField
    Friend WithEvents Label9 As Label
    Friend WithEvents inpMandTelefon As InputFeld.InputField
    Friend WithEvents Label8 As Label
    Friend WithEvents tabFremdwährung As TabPage
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents Label16 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents cmbFinanzamt As ComboBox
    Friend WithEvents cmbVoranmPeriode As ComboBox
    Friend WithEvents inpMandBankKonto As InputFeld.InputField
    Friend WithEvents Label19 As Label
    Friend WithEvents inpMandBlz As InputFeld.InputField
    Friend WithEvents Label18 As Label
    Friend WithEvents inpMandKontoKurzbez As InputFeld.InputField
    Friend WithEvents inpMandKontoBez As InputFeld.InputField
    Friend WithEvents Label21 As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents Label22 As Label
    Friend WithEvents inpMandMonStatus As InputFeld.InputField
    Friend WithEvents inpMandBuJahr As InputFeld.InputField
    Friend WithEvents Label23 As Label
    Friend WithEvents Label25 As Label
    Friend WithEvents Label24 As Label
    Friend WithEvents inpMandAnrede1 As InputFeld.InputField
    Friend WithEvents inpMandAnrede20 As InputFeld.InputField
    Friend WithEvents inpMandAnrede19 As InputFeld.InputField
    Friend WithEvents inpMandAnrede18 As InputFeld.InputField
    Friend WithEvents inpMandAnrede17 As InputFeld.InputField
    Friend WithEvents inpMandAnrede16 As InputFeld.InputField
    Friend WithEvents inpMandAnrede15 As InputFeld.InputField
    Friend WithEvents inpMandAnrede14 As InputFeld.InputField
    Friend WithEvents inpMandAnrede13 As InputFeld.InputField
    Friend WithEvents inpMandAnrede12 As InputFeld.InputField
    Friend WithEvents inpMandAnrede11 As InputFeld.InputField
    Friend WithEvents inpMandAnrede10 As InputFeld.InputField
    Friend WithEvents inpMandAnrede9 As InputFeld.InputField
    Friend WithEvents inpMandAnrede8 As InputFeld.InputField
    Friend WithEvents inpMandAnrede7 As InputFeld.InputField
    Friend WithEvents inpMandAnrede6 As InputFeld.InputField
    Friend WithEvents inpMandAnrede5 As InputFeld.InputField
    Friend WithEvents inpMandAnrede4 As InputFeld.InputField
    Friend WithEvents inpMandAnrede3 As InputFeld.InputField
    Friend WithEvents inpMandAnrede2 As InputFeld.InputField
    Friend WithEvents inpMandAnredeKurz20 As InputFeld.InputField
    Friend WithEvents inpMandAnredeKurz19 As InputFeld.InputField
    Friend WithEvents inpMandAnredeKurz18 As InputFeld.InputField
    ' Aufbau der Maske: je Karteiseite die Felder untereinander, mit Beschriftung links; was daneben steht
    ' (Kontobezeichnung, Kurzform), rechts davon.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        errProvider = New ErrorProvider(components)
        TabControl1 = New TabControl With {.Name = "TabControl1", .Dock = DockStyle.Fill}
        tabAnschrift = Seite("tabAnschrift", "Anschrift")
        tabStamm2 = Seite("tabStamm2", "Steuer")
        tabStamm3 = Seite("tabStamm3", "Bank")
        tabStamm4 = Seite("tabStamm4", "Buchhaltung")
        tabAnreden = Seite("tabAnreden", "Anreden")
        tabKonten = Seite("tabKonten", "Konten")
        tabIndexBez = Seite("tabIndexBez", "Indexbezeichnungen")
        tabFremdwährung = Seite("tabFremdwährung", "Fremdwährung")

        GroupBox1 = Gruppe(tabAnschrift, "GroupBox1", "Mandant")
        inpMandName1 = Eingabe(GroupBox1, "Name 1", "inpMandName1")
        inpMandName2 = Eingabe(GroupBox1, "Name 2", "inpMandName2")
        inpMandName3 = Eingabe(GroupBox1, "Name 3", "inpMandName3")
        inpMandAnschrift = Eingabe(GroupBox1, "Anschrift", "inpMandAnschrift")
        inpMandPLZ = Eingabe(GroupBox1, "Postleitzahl", "inpMandPLZ")
        inpMandOrt = Eingabe(GroupBox1, "Ort", "inpMandOrt")
        inpMandNat = Eingabe(GroupBox1, "Nation", "inpMandNat")
        GroupBox2 = Gruppe(tabAnschrift, "GroupBox2", "Kontakt und Beträge")
        inpMandTelefon = Eingabe(GroupBox2, "Telefon", "inpMandTelefon")
        inpMandFax = Eingabe(GroupBox2, "Fax", "inpMandFax")
        inpMandDVR = Eingabe(GroupBox2, "DVR-Nummer", "inpMandDVR")
        inpMandUID = Eingabe(GroupBox2, "UID-Nummer", "inpMandUID")
        inpMandBagatell = Eingabe(GroupBox2, "Bagatellbetrag", "inpMandBagatell", InputFeld.InputField.EFeldType.Betrag)
        inpMandMahn = Eingabe(GroupBox2, "Mahnspesen", "inpMandMahn", InputFeld.InputField.EFeldType.Betrag)

        GroupBox3 = Gruppe(tabStamm2, "GroupBox3", "Finanzamt")
        cmbFinanzamt = Zeile(GroupBox3, "Finanzamt", New ComboBox With {.Name = "cmbFinanzamt"})
        inpMandFaNr = Eingabe(GroupBox3, "Finanzamtsnummer", "inpMandFaNr")
        inpMandSteuernummer = Eingabe(GroupBox3, "Steuernummer", "inpMandSteuernummer")
        inpMandReferat = Eingabe(GroupBox3, "Referat", "inpMandReferat")
        cmbVoranmPeriode = Zeile(GroupBox3, "Voranmeldeperiode", New ComboBox With {.Name = "cmbVoranmPeriode", .DropDownStyle = ComboBoxStyle.DropDownList})
        cmbVoranmPeriode.Items.AddRange(New Object() {"keine Definition", "monatlich", "vierteljährlich", "jährlich"})

        inpMandBlz = Eingabe(tabStamm3, "Bankleitzahl", "inpMandBlz")
        inpMandBankKonto = Eingabe(tabStamm3, "Kontonummer", "inpMandBankKonto")
        inpMandKontoBez = Eingabe(tabStamm3, "Kontobezeichnung", "inpMandKontoBez")
        inpMandKontoKurzbez = Eingabe(tabStamm3, "Kurzbezeichnung", "inpMandKontoKurzbez")
        inpMandCreditorID = Eingabe(tabStamm3, "Creditor-ID", "inpMandCreditorID")

        inpMandBuJahr = Eingabe(tabStamm4, "Buchungsjahr", "inpMandBuJahr")
        inpMandMonStatus = Eingabe(tabStamm4, "Monatsstatus", "inpMandMonStatus", InputFeld.InputField.EFeldType.DatumMonat)

        inpMandAnrede1 = Eingabe(tabAnreden, "Anrede 1", "inpMandAnrede1") : inpMandAnredeKurz1 = Daneben(inpMandAnrede1, Kurz("inpMandAnredeKurz1"))
        inpMandAnrede2 = Eingabe(tabAnreden, "Anrede 2", "inpMandAnrede2") : inpMandAnredeKurz2 = Daneben(inpMandAnrede2, Kurz("inpMandAnredeKurz2"))
        inpMandAnrede3 = Eingabe(tabAnreden, "Anrede 3", "inpMandAnrede3") : inpMandAnredeKurz3 = Daneben(inpMandAnrede3, Kurz("inpMandAnredeKurz3"))
        inpMandAnrede4 = Eingabe(tabAnreden, "Anrede 4", "inpMandAnrede4") : inpMandAnredeKurz4 = Daneben(inpMandAnrede4, Kurz("inpMandAnredeKurz4"))
        inpMandAnrede5 = Eingabe(tabAnreden, "Anrede 5", "inpMandAnrede5") : inpMandAnredeKurz5 = Daneben(inpMandAnrede5, Kurz("inpMandAnredeKurz5"))
        inpMandAnrede6 = Eingabe(tabAnreden, "Anrede 6", "inpMandAnrede6") : inpMandAnredeKurz6 = Daneben(inpMandAnrede6, Kurz("inpMandAnredeKurz6"))
        inpMandAnrede7 = Eingabe(tabAnreden, "Anrede 7", "inpMandAnrede7") : inpMandAnredeKurz7 = Daneben(inpMandAnrede7, Kurz("inpMandAnredeKurz7"))
        inpMandAnrede8 = Eingabe(tabAnreden, "Anrede 8", "inpMandAnrede8") : inpMandAnredeKurz8 = Daneben(inpMandAnrede8, Kurz("inpMandAnredeKurz8"))
        inpMandAnrede9 = Eingabe(tabAnreden, "Anrede 9", "inpMandAnrede9") : inpMandAnredeKurz9 = Daneben(inpMandAnrede9, Kurz("inpMandAnredeKurz9"))
        inpMandAnrede10 = Eingabe(tabAnreden, "Anrede 10", "inpMandAnrede10") : inpMandAnredeKurz10 = Daneben(inpMandAnrede10, Kurz("inpMandAnredeKurz10"))
        inpMandAnrede11 = Eingabe(tabAnreden, "Anrede 11", "inpMandAnrede11") : inpMandAnredeKurz11 = Daneben(inpMandAnrede11, Kurz("inpMandAnredeKurz11"))
        inpMandAnrede12 = Eingabe(tabAnreden, "Anrede 12", "inpMandAnrede12") : inpMandAnredeKurz12 = Daneben(inpMandAnrede12, Kurz("inpMandAnredeKurz12"))
        inpMandAnrede13 = Eingabe(tabAnreden, "Anrede 13", "inpMandAnrede13") : inpMandAnredeKurz13 = Daneben(inpMandAnrede13, Kurz("inpMandAnredeKurz13"))
        inpMandAnrede14 = Eingabe(tabAnreden, "Anrede 14", "inpMandAnrede14") : inpMandAnredeKurz14 = Daneben(inpMandAnrede14, Kurz("inpMandAnredeKurz14"))
        inpMandAnrede15 = Eingabe(tabAnreden, "Anrede 15", "inpMandAnrede15") : inpMandAnredeKurz15 = Daneben(inpMandAnrede15, Kurz("inpMandAnredeKurz15"))
        inpMandAnrede16 = Eingabe(tabAnreden, "Anrede 16", "inpMandAnrede16") : inpMandAnredeKurz16 = Daneben(inpMandAnrede16, Kurz("inpMandAnredeKurz16"))
        inpMandAnrede17 = Eingabe(tabAnreden, "Anrede 17", "inpMandAnrede17") : inpMandAnredeKurz17 = Daneben(inpMandAnrede17, Kurz("inpMandAnredeKurz17"))
        inpMandAnrede18 = Eingabe(tabAnreden, "Anrede 18", "inpMandAnrede18") : inpMandAnredeKurz18 = Daneben(inpMandAnrede18, Kurz("inpMandAnredeKurz18"))
        inpMandAnrede19 = Eingabe(tabAnreden, "Anrede 19", "inpMandAnrede19") : inpMandAnredeKurz19 = Daneben(inpMandAnrede19, Kurz("inpMandAnredeKurz19"))
        inpMandAnrede20 = Eingabe(tabAnreden, "Anrede 20", "inpMandAnrede20") : inpMandAnredeKurz20 = Daneben(inpMandAnrede20, Kurz("inpMandAnredeKurz20"))

        inpMandDebitSammelKoNr = Eingabe(tabKonten, "Debitoren-Sammelkonto", "inpMandDebitSammelKoNr")
        lblDebitorenSammelkonto = Daneben(inpMandDebitSammelKoNr, New Label With {.Name = "lblDebitorenSammelkonto", .AutoSize = True})
        inpMandKreditSammelKoNr = Eingabe(tabKonten, "Kreditoren-Sammelkonto", "inpMandKreditSammelKoNr")
        lblKreditorenSammelkonto = Daneben(inpMandKreditSammelKoNr, New Label With {.Name = "lblKreditorenSammelkonto", .AutoSize = True})
        GroupBox4 = Gruppe(tabKonten, "GroupBox4", "Buchungskonten")
        inpMandKonto30 = Eingabe(GroupBox4, "Bank-/Kassenkonto", "inpMandKonto30")
        lblBankKonto = Daneben(inpMandKonto30, New Label With {.Name = "lblBankKonto", .AutoSize = True})
        inpMandKonto12 = Eingabe(GroupBox4, "Finanzamt", "inpMandKonto12")
        lblFinanzamt = Daneben(inpMandKonto12, New Label With {.Name = "lblFinanzamt", .AutoSize = True})
        inpMandKonto13 = Eingabe(GroupBox4, "Sozialversicherung", "inpMandKonto13")
        lblSozialversicherung = Daneben(inpMandKonto13, New Label With {.Name = "lblSozialversicherung", .AutoSize = True})
        inpMandKonto7 = Eingabe(GroupBox4, "Gemeinde", "inpMandKonto7")
        lblGemeinde = Daneben(inpMandKonto7, New Label With {.Name = "lblGemeinde", .AutoSize = True})
        inpMandKonto8 = Eingabe(GroupBox4, "Löhne Arbeiter", "inpMandKonto8")
        lblLöhneArbeiter = Daneben(inpMandKonto8, New Label With {.Name = "lblLöhneArbeiter", .AutoSize = True})
        inpMandKonto11 = Eingabe(GroupBox4, "Löhne Angestellte", "inpMandKonto11")
        lblLöhneAngestellte = Daneben(inpMandKonto11, New Label With {.Name = "lblLöhneAngestellte", .AutoSize = True})

        For i As Integer = 1 To 20
            Daneben(Eingabe(tabIndexBez, "Index " & i, "inpMandIndBezKurz" & i), New InputFeld.InputField With {.Name = "inpMandIndBezLang" & i, .FeldType = InputFeld.InputField.EFeldType.Text, .MaxWert = 50, .Width = 300})
        Next

        Controls.Add(TabControl1)
        Controls.SetChildIndex(TabControl1, 0)
        Name = "welvoVik"
        Text = "Mandantenstamm"
    End Sub

    Private Function Seite(name As String, text As String) As TabPage
        Dim s As New TabPage(text) With {.Name = name, .AutoScroll = True}
        TabControl1.TabPages.Add(s)
        Return s
    End Function

    Private Function Gruppe(seite As TabPage, name As String, text As String) As GroupBox
        Return Zeile(seite, Nothing, New GroupBox With {.Name = name, .Text = text, .Width = 700, .Height = 30})
    End Function

    Private Function Eingabe(behälter As Control, beschriftung As String, name As String, Optional typ As InputFeld.InputField.EFeldType = InputFeld.InputField.EFeldType.Text) As InputFeld.InputField
        Return Zeile(behälter, beschriftung, New InputFeld.InputField With {.Name = name, .FeldType = typ, .AnzDezimalzahlen = If(typ = InputFeld.InputField.EFeldType.Betrag, 2, 0), .MaxWert = If(typ = InputFeld.InputField.EFeldType.Betrag, 10, 80), .Width = 250})
    End Function

    Private Function Kurz(name As String) As InputFeld.InputField
        Return New InputFeld.InputField With {.Name = name, .FeldType = InputFeld.InputField.EFeldType.Text, .MaxWert = 20, .Width = 100}
    End Function

    ' Setzt das Steuerelement in die nächste freie Zeile; eine Gruppe wächst mit.
    Private Function Zeile(Of T As Control)(behälter As Control, beschriftung As String, ctl As T) As T
        Dim y As Integer = 20
        For Each c As Control In behälter.Controls
            y = Math.Max(y, c.Bottom + 6)
        Next
        If beschriftung Is Nothing Then
            ctl.Location = New Point(10, y)
        Else
            behälter.Controls.Add(New Label With {.Text = beschriftung, .Location = New Point(10, y + 3), .AutoSize = True})
            ctl.Location = New Point(180, y)
        End If
        behälter.Controls.Add(ctl)
        If TypeOf behälter Is GroupBox Then behälter.Height = ctl.Bottom + 10
        Return ctl
    End Function

    Private Function Daneben(Of T As Control)(links As Control, ctl As T) As T
        ctl.Location = New Point(links.Right + 10, links.Top + If(TypeOf ctl Is Label, 3, 0))
        links.Parent.Controls.Add(ctl)
        Return ctl
    End Function
End Class
