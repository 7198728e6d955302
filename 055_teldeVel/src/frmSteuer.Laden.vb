' Prepares the tax return window when it loads and builds the tables that carry its results. On
' load, the six database connections get their paths, and the input fields and the XML export
' checkbox are shown or hidden according to ListenArt. A period date is proposed, and a warning
' appears if the client record has no tax number. DatenbankenSchließen closes the same six
' connections. BuildTabelle chooses which result tables exist from ListenArt and, for the form
' with print, which columns exist from UVAJahr, then passes control to TabelleFüllen, so both
' values must be set before it runs.
Imports hvwDBCon
Imports JetOleDb
Imports quariRa.modErrFunktionen
Imports quariRa.modBefehleAllg

Partial Public Class frmSteuer

    Inherits quariRa.hvwStandardForm

#Region "Andere = übernommene - Prozeduren"

    ''' <summary>
    ''' Closes the six connections whose paths frmSteuer_Load assigns, one after another with no
    ''' error handling of its own.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen()

        Oo2Con.schließen()
        Kk2Con.schließen()
        KkCon.schließen()
        AdrCon.schließen()
        HeCon.schließen()
        FaCon.schließen()

    End Sub

    Private Sub frmSteuer_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ' Set before the Try so that any error reported by the Catch below carries this module
        ' name.
        err.DllName = "teldeVel"
        Try

            MenuBar.Visible = False  ' Menüleiste (verwaltet von InfoObj)
            ToolBar.Visible = False  ' Toolbar (verwaltet von InfoObj)


            ' The object selection control gets the same Info object that supplies the database
            ' paths and user settings used below.
            ObjAuswahl.init(Info)

            ' FaCon reads from the general database path, while every other connection uses the
            ' client-specific path.
            FaCon.pfad = Info.HvDbPfadAllg
            HeCon.pfad = Info.HvDbPfadMand
            KkCon.pfad = Info.HvDbPfadMand
            Kk2Con.pfad = Info.HvDbPfadMand
            Oo2Con.pfad = Info.HvDbPfadMand
            AdrCon.pfad = Info.HvDbPfadMand


            ' When XMLExport is off, the checkbox is always hidden. When it is on and ListenArt is
            ' not one of the four listed kinds, Visible is left untouched, so the designer default
            ' applies. For example, JahreserklKontendetailListe is never assigned here.
            If Info.XMLExport Then
                If ListenArt = Art.VoranmeldKontendetailListe Or ListenArt = Art.VoranmeldListendruck Or ListenArt = Art.JahreserklListendruck Or ListenArt = Art.VoranmeldFormularInklDruck Then chkXMLExport1.Visible = True
            Else
                chkXMLExport1.Visible = False
            End If

            ' VoranmeldKontendetailListe is also in the list above, but this line runs afterwards,
            ' so for that kind the checkbox always ends up hidden.
            If ListenArt = Art.VoranmeldKontendetailListe Then chkXMLExport1.Visible = False

            ' The advance-return kinds hide the from/to range through VoranmfelderPlazieren. The
            ' annual kinds hide the advance-return and per dates and show the range through
            ' JahrfelderPlazieren. Only the two list-print kinds show chkDiffAuszuweisen.
            Select Case ListenArt

                Case Art.VoranmeldKontendetailListe
                    lblVoranmDatum.Visible = False
                    inpVoranmDatum.Visible = False
                    chkDiffAuszuweisen.Visible = False
                    VoranmfelderPlazieren()

                Case Art.JahreserklKontendetailListe
                    chkDiffAuszuweisen.Visible = False
                    JahrfelderPlazieren()

                Case Art.VoranmeldListendruck
                    lblVoranmDatum.Visible = False
                    inpVoranmDatum.Visible = False
                    chkDiffAuszuweisen.Visible = True
                    VoranmfelderPlazieren()

                Case Art.VoranmeldFormularOhneDruck

                    lblVoranmDatum.Visible = True
                    inpVoranmDatum.Visible = True
                    ' Proposes the current date and time as the declaration date; the user can
                    ' overwrite it.
                    inpVoranmDatum.Text = Now
                    chkDiffAuszuweisen.Visible = False

                    VoranmfelderPlazieren()

                Case Art.VoranmeldFormularInklDruck

                    lblVoranmDatum.Visible = True
                    inpVoranmDatum.Visible = True
                    inpVoranmDatum.Text = Now
                    chkDiffAuszuweisen.Visible = False

                    VoranmfelderPlazieren()

                Case Art.JahreserklListendruck
                    chkDiffAuszuweisen.Visible = True
                    JahrfelderPlazieren()

            End Select


            ' Proposes the first day of the month two months back. DateSerial rolls a month below
            ' 1 into the previous year, so in January 2024 Month - 2 = -1 gives DateSerial(2024,
            ' -1, 1) = 1 November 2023. The field is filled even for the annual kinds, where it is
            ' hidden.
            inpPerDatum.Text = DateSerial(Now.Year, DateAndTime.Now.Month - 2, 1)

            ' Only the first row of the client selection is read; if it returns no rows, Rows(0)
            ' throws and the Catch reports it.
            MaData = funktionen.MandSelect(Info)
            With MaData.Rows(0)
                ' The null check comes first, so the string comparisons below only see real
                ' values. A missing number only shows a five-second warning balloon; loading
                ' continues.
                If IsDBNull(.Item("MandSteuerNr")) Then
                    Info.NotifyService.ShowBalloonTip(5000, "Achtung", "Es wurde keine Steuernummer im Mandantenstamm angegeben. Eine Verarbeitung kann ohne Steuernummer nicht durchgeführt werden. Korrigieren Sie bitte die Steuernummer vor der Verarbeitung.", ToolTipIcon.Warning)
                Else
                    ' Trim also catches numbers that contain only spaces; the plain empty check is
                    ' already covered by it.
                    If .Item("MandSteuerNr") = "" Or Trim(.Item("MandSteuerNr")) = "" Then
                        Info.NotifyService.ShowBalloonTip(5000, "Achtung", "Es wurde keine Steuernummer im Mandantenstamm angegeben. Eine Verarbeitung kann ohne Steuernummer nicht durchgeführt werden. Korrigieren Sie bitte die Steuernummer vor der Verarbeitung.", ToolTipIcon.Warning)
                    End If
                End If

            End With


            'Visibility des Designers einschränken
            If Info.UserNr <> 0 Then Designer.Visible = False

        Catch ex As Exception

            ' Names the failing step for the shared error handler before it reports the exception.
            err.ProgrammName = "frmSteuer, in FormLoad"
            err.VbStandardFehler(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Only hides the from/to range. The advance-return date and the per date are left to the
    ''' caller, which sets the advance-return date per kind in the Select Case.
    ''' </summary>
    Private Sub VoranmfelderPlazieren()

        lblVonDatum.Visible = False
        inpVonDatum.Visible = False
        lblBisDatum.Visible = False
        inpBisDatum.Visible = False

    End Sub

    ''' <summary>
    ''' Used by the annual kinds, which work on a from/to range instead of a single per date, so
    ''' both date inputs for the advance return are hidden.
    ''' </summary>
    Private Sub JahrfelderPlazieren()

        lblVoranmDatum.Visible = False
        inpVoranmDatum.Visible = False
        lblPerDatum.Visible = False
        inpPerDatum.Visible = False

        lblVonDatum.Visible = True
        inpVonDatum.Visible = True
        lblBisDatum.Visible = True
        inpBisDatum.Visible = True


    End Sub

    ''' <summary>
    ''' Creates new tables on each call, replacing whatever these fields held before. Columns are
    ''' untyped, so they hold strings, except AnzObjekteImSammelObjekt (Int32) and Überschuss
    ''' (Boolean). ÜbergabeTabelle is built for every kind; the others only for the matching kinds,
    ''' so VoranmeldFormularOhneDruck gets ÜbergabeTabelle alone.
    ''' </summary>
    Private Sub BuildTabelle()

        Try

            ÜbergabeTabelle = New DataTable("Tabelle")

            ÜbergabeTabelle.Columns.Add("ObjNr")
            ÜbergabeTabelle.Columns.Add("ÜbAnschrift")
            ÜbergabeTabelle.Columns.Add("ObjHausNr")
            ÜbergabeTabelle.Columns.Add("ÜbPLZ")
            ÜbergabeTabelle.Columns.Add("ÜbOrt")
            ÜbergabeTabelle.Columns.Add("VertetenDurch")
            ÜbergabeTabelle.Columns.Add("NameAdresseFeld")
            ÜbergabeTabelle.Columns.Add("VoranmPeriode")
            ÜbergabeTabelle.Columns.Add("VerarbObjTypus")
            ÜbergabeTabelle.Columns.Add("ZeileFaAdresse1")
            ÜbergabeTabelle.Columns.Add("ZeileFaAdresse2")
            ÜbergabeTabelle.Columns.Add("FaNummer")
            ÜbergabeTabelle.Columns.Add("SteuerNummer")
            ÜbergabeTabelle.Columns.Add("Referat")
            ÜbergabeTabelle.Columns.Add(New DataColumn("AnzObjekteImSammelObjekt", Type.GetType("System.Int32")))

            ' The account-detail kinds get a detail table and a difference table with the same
            ' three-column schema that the list-print branch builds; the two conditions never
            ' overlap.
            If ListenArt = Art.VoranmeldKontendetailListe Or ListenArt = Art.JahreserklKontendetailListe Then

                ÜbergabeTabelleKontoDetail = New DataTable("KontodetailListe")
                ÜbergabeTabelleKontoDetail.Columns.Add("ObjNr")
                ÜbergabeTabelleKontoDetail.Columns.Add("UstCode")
                ÜbergabeTabelleKontoDetail.Columns.Add("UstCodeText")
                ÜbergabeTabelleKontoDetail.Columns.Add("Pos")
                ÜbergabeTabelleKontoDetail.Columns.Add("Konto")
                ÜbergabeTabelleKontoDetail.Columns.Add("Bezeichnung")
                ÜbergabeTabelleKontoDetail.Columns.Add("Saldo")
                ÜbergabeTabelleKontoDetail.Columns.Add("errechneteUst")
                ÜbergabeTabelleKontoDetail.Columns.Add("EinzelObjNr")

                ÜbergabeTabelleDifferenzUst = New DataTable("DifferenzUst")
                ÜbergabeTabelleDifferenzUst.Columns.Add("ObjNr")
                ÜbergabeTabelleDifferenzUst.Columns.Add("Errechnet")
                ÜbergabeTabelleDifferenzUst.Columns.Add("Sammelkonto")

            End If

            ' The list-print kinds get the list table plus their own DifferenzUst table, with the
            ' same schema as in the account-detail branch.
            If ListenArt = Art.VoranmeldListendruck Or ListenArt = Art.JahreserklListendruck Then

                ÜbergabeTabelleListe = New DataTable("Listendruck")
                ÜbergabeTabelleListe.Columns.Add("ObjNr")
                ÜbergabeTabelleListe.Columns.Add("Text")
                ÜbergabeTabelleListe.Columns.Add("Betrag")
                ÜbergabeTabelleListe.Columns.Add("Betrag1")
                ÜbergabeTabelleListe.Columns.Add("GruppenKz")

                ÜbergabeTabelleDifferenzUst = New DataTable("DifferenzUst")
                ÜbergabeTabelleDifferenzUst.Columns.Add("ObjNr")
                ÜbergabeTabelleDifferenzUst.Columns.Add("Errechnet")
                ÜbergabeTabelleDifferenzUst.Columns.Add("Sammelkonto")

            End If


            ' Only the form with print gets the four page tables. Their column sets depend on
            ' UVAJahr, so UVAJahr must be set before this call.
            If ListenArt = Art.VoranmeldFormularInklDruck Then

                ÜbergabeTabelleSeite1 = New DataTable("Seite1")
                ÜbergabeTabelleSeite1.Columns.Add("ObjNr")

                ÜbergabeTabelleSeite1.Columns.Add("KalenderMonKz")
                ÜbergabeTabelleSeite1.Columns.Add("Steuernummer")
                ÜbergabeTabelleSeite1.Columns.Add("Adresse")
                ÜbergabeTabelleSeite1.Columns.Add("Hausnummer")
                ÜbergabeTabelleSeite1.Columns.Add("Tür")
                ÜbergabeTabelleSeite1.Columns.Add("Stiege")
                ÜbergabeTabelleSeite1.Columns.Add("UnternehmensBezeich")
                ÜbergabeTabelleSeite1.Columns.Add("Telefon")
                ÜbergabeTabelleSeite1.Columns.Add("NationalitätSymbol")
                ÜbergabeTabelleSeite1.Columns.Add("PLZ")
                ÜbergabeTabelleSeite1.Columns.Add("Ort")


                ÜbergabeTabelleSeite1.Columns.Add("UstTab0")
                ÜbergabeTabelleSeite1.Columns.Add("UstTab1")
                ÜbergabeTabelleSeite1.Columns.Add("UstTab21")

                ÜbergabeTabelleSeite2 = New DataTable("Seite2")
                ÜbergabeTabelleSeite2.Columns.Add("ObjNr")
                ÜbergabeTabelleSeite2.Columns.Add("UstTab11")
                ÜbergabeTabelleSeite2.Columns.Add("UstTab12")
                ÜbergabeTabelleSeite2.Columns.Add("UstTab15")
                ÜbergabeTabelleSeite2.Columns.Add("UstTab17")
                ÜbergabeTabelleSeite2.Columns.Add("UstTab18")
                ÜbergabeTabelleSeite2.Columns.Add("UstTab19")
                ÜbergabeTabelleSeite2.Columns.Add("UstTab16")
                ÜbergabeTabelleSeite2.Columns.Add("UstTab20")
                ÜbergabeTabelleSeite2.Columns.Add("UstTab22")
                ÜbergabeTabelleSeite2.Columns.Add("UstTab1_22")
                ÜbergabeTabelleSeite2.Columns.Add("UstTab29")
                ÜbergabeTabelleSeite2.Columns.Add("UstTab1_29")

                ' From 2016 on, the pair UstTab6/UstTab1_6 takes the place of UstTab25/UstTab1_25;
                ' for example, UVAJahr 2016 adds UstTab6 and UstTab1_6.
                If UVAJahr > 2015 Then
                    ÜbergabeTabelleSeite2.Columns.Add("UstTab6")
                    ÜbergabeTabelleSeite2.Columns.Add("UstTab1_6")
                Else
                    ÜbergabeTabelleSeite2.Columns.Add("UstTab25")
                    ÜbergabeTabelleSeite2.Columns.Add("UstTab1_25")
                End If
                ÜbergabeTabelleSeite2.Columns.Add("UstTab37")
                ÜbergabeTabelleSeite2.Columns.Add("UstTab1_37")
                ÜbergabeTabelleSeite2.Columns.Add("UstTab52")
                ÜbergabeTabelleSeite2.Columns.Add("UstTab1_52")

                ' The same year split applies here: UstTab7 from 2016 on, UstTab38 before that.
                If UVAJahr > 2015 Then
                    ÜbergabeTabelleSeite2.Columns.Add("UstTab7")
                    ÜbergabeTabelleSeite2.Columns.Add("UstTab1_7")

                    ' Equality, not a range: UstTab9 is added for 2021 only, so 2022 does not get
                    ' it.
                    If UVAJahr = 2021 Then
                        ÜbergabeTabelleSeite2.Columns.Add("UstTab9")
                        ÜbergabeTabelleSeite2.Columns.Add("UstTab1_9")
                    End If
                Else
                    ÜbergabeTabelleSeite2.Columns.Add("UstTab38")
                    ÜbergabeTabelleSeite2.Columns.Add("UstTab1_38")
                End If
                ' Together with the Seite3 check further down, UstTab56 exists on Seite2 only up
                ' to 2019, on both pages in 2020, and on Seite3 only from 2021 on.
                If UVAJahr < 2021 Then ÜbergabeTabelleSeite2.Columns.Add("UstTab56")

                ÜbergabeTabelleSeite3 = New DataTable("Seite3")
                ÜbergabeTabelleSeite3.Columns.Add("ObjNr")

                ' In 2020 both this condition and the Seite2 condition are true, so that year the
                ' column exists twice, once per table.
                If UVAJahr > 2019 Then ÜbergabeTabelleSeite3.Columns.Add("UstTab56")

                ÜbergabeTabelleSeite3.Columns.Add("UstTab57")
                ÜbergabeTabelleSeite3.Columns.Add("UstTab48")
                ÜbergabeTabelleSeite3.Columns.Add("UstTab44")
                ÜbergabeTabelleSeite3.Columns.Add("UstTab32")
                ÜbergabeTabelleSeite3.Columns.Add("UstTab70")
                ÜbergabeTabelleSeite3.Columns.Add("UstTab71")
                ÜbergabeTabelleSeite3.Columns.Add("UstTab72")
                ÜbergabeTabelleSeite3.Columns.Add("UstTab1_72")
                ÜbergabeTabelleSeite3.Columns.Add("UstTab73")
                ÜbergabeTabelleSeite3.Columns.Add("UstTab1_73")
                ' UstTab8 and UstTab1_8 exist only from 2016 on, in line with the other pairs that
                ' start that year.
                If UVAJahr > 2015 Then

                    ÜbergabeTabelleSeite3.Columns.Add("UstTab8")
                    ÜbergabeTabelleSeite3.Columns.Add("UstTab1_8")

                End If
                ÜbergabeTabelleSeite3.Columns.Add("UstTab88")
                ÜbergabeTabelleSeite3.Columns.Add("UstTab1_88")

                ' As with UstTab9, equality limits UstTab10 to 2021.
                If UVAJahr = 2021 Then

                    ÜbergabeTabelleSeite3.Columns.Add("UstTab10")
                    ÜbergabeTabelleSeite3.Columns.Add("UstTab1_10")

                End If
                ÜbergabeTabelleSeite3.Columns.Add("UstTab76")
                ÜbergabeTabelleSeite3.Columns.Add("UstTab77")
                ÜbergabeTabelleSeite3.Columns.Add("UstTab60")
                ÜbergabeTabelleSeite3.Columns.Add("UstTab61")

                ' UstTab83 sits on Seite3 up to 2015; the Seite4 check below takes it from 2016
                ' on, so each year gets it exactly once.
                If UVAJahr < 2016 Then ÜbergabeTabelleSeite3.Columns.Add("UstTab83")

                ÜbergabeTabelleSeite4 = New DataTable("Seite4")
                ÜbergabeTabelleSeite4.Columns.Add("ObjNr")

                ' This check is the complement of the Seite3 check above, so every year has
                ' UstTab83 on exactly one page.
                If UVAJahr > 2015 Then ÜbergabeTabelleSeite4.Columns.Add("UstTab83")

                ÜbergabeTabelleSeite4.Columns.Add("UstTab65")
                ÜbergabeTabelleSeite4.Columns.Add("UstTab66")
                ÜbergabeTabelleSeite4.Columns.Add("UstTab82")
                ÜbergabeTabelleSeite4.Columns.Add("UstTab87")
                ÜbergabeTabelleSeite4.Columns.Add("UstTab89")
                ÜbergabeTabelleSeite4.Columns.Add("UstTab64")
                ÜbergabeTabelleSeite4.Columns.Add("UstTab62")
                ÜbergabeTabelleSeite4.Columns.Add("UstTab63")
                ÜbergabeTabelleSeite4.Columns.Add("UstTab67")
                ÜbergabeTabelleSeite4.Columns.Add("UstTab27")
                ÜbergabeTabelleSeite4.Columns.Add("UstTab28")
                ÜbergabeTabelleSeite4.Columns.Add("UstTab90")
                ÜbergabeTabelleSeite4.Columns.Add("UstTab95")
                ÜbergabeTabelleSeite4.Columns.Add("GesamtBetrag")

                ÜbergabeTabelleSeite4.Columns.Add("UStSumme5VST")
                ÜbergabeTabelleSeite4.Columns.Add("Überschuss")
                ÜbergabeTabelleSeite4.Columns("Überschuss").DataType = System.Type.GetType("System.Boolean")


            End If
            ' Runs only after every table this kind needs exists. Because it is inside the Try,
            ' its errors are reported under the BuildTabelle name.
            TabelleFüllen()

        Catch ex As Exception

            ' Names the failing step for the shared error handler before it reports the exception.
            err.ProgrammName = "frmSteuer, in BuildTabelle"
            err.VbStandardFehler(ex)

        End Try

    End Sub

#End Region

End Class
