' Loads one record from AllgMandDaten into this form and binds its columns to text boxes. It also
' fills a combo box from AllgFaDaten and shows a name beside each of several account number
' fields. The Load handler first sets the connection paths from Info and queries MaData, then
' binds, wires Leave handlers, fills and selects the combo, and looks up the account names. The
' order matters because binding, the period index, the combo selection and the account lookups all
' read the first row of MaData. Each step reports its own errors to err under a step-specific
' ProgrammName instead of passing them on, and all four connections are closed both by
' DatenbankenSchließen and when the form is disposed.
Imports System.Windows.Forms
Imports quariRa.hvwFunktionen
Imports hvwAuswahlhilfen
Imports System.ComponentModel
Imports hvwDBCon
Imports hvwZwInfo.hvwZwInfo
Partial Public Class welvoVik
    Inherits quariRa.hvwStandardForm

    Private ReadOnly hvwMsgBox As New quariRa.sylavoMessageBox
    ''' <summary>
    ''' MaCon and KkCon get their path from Info.HvDbPfadMand, and FaCon and WaCon from
    ''' Info.HvDbPfadAllg, only in the Load handler; this code sets no path on them before Load
    ''' runs.
    ''' </summary>
    Private MaCon As New hvwDBCon.hvwDBConNET
    Private FaCon As New hvwDBCon.hvwDBConNET
    Private KkCon As New hvwDBCon.hvwDBConNET
    Private WaCon As New hvwDBCon.hvwDBConNET

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Closes the same four connections as the Disposed handler, so the connections are closed
    ''' whether the base class calls this or the form is simply disposed.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen()
        MaCon.schließen()
        FaCon.schließen()
        KkCon.schließen()
        WaCon.schließen()
    End Sub

    Private Sub Me_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        MaCon.schließen()
        FaCon.schließen()
        KkCon.schließen()
        WaCon.schließen()
    End Sub
    ''' <summary>
    ''' Runs the base init before storing nf in Info. Load reads database paths, rights and the
    ''' Fremdwährung flag from Info, so init must be called before the form is shown.
    ''' </summary>
    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        MyBase.init(nf)
        Info = nf
        err.DllName = "welvoVik"
    End Sub

    ''' <summary>
    ''' Opens the account selection dialog modally and writes the chosen number into the given text
    ''' box. An empty result, for example when nothing was chosen, leaves the text box unchanged.
    ''' </summary>
    Private Sub AuswahlHilfe(ByVal sender As TextBox)
        '-----------------------------------------------------
        ' Datum      24.02.06
        ' Funktion:  Kontenauswahlfunktion starten und
        '            den Ergebniswert zurückgeben
        '-----------------------------------------------------
        Try
            Dim AuswWert As String

            '----------------------------------
            ' Auswahlfunktion starten
            '-----------------------------------
            KontoAuswahl = New frmKonten(Info.Buchungsjahr)
            KontoAuswahl.init(Info, True, 1, 0)
            KontoAuswahl.ShowDialog()

            ' ausgewählteNummer is read only after ShowDialog returns, so it reflects the user's
            ' final choice.
            AuswWert = KontoAuswahl.ausgewählteNummer
            If AuswWert = "" Then Exit Sub
            sender.Text = AuswWert
            ' Setting Text from code does not raise Leave, so inp_Leave is called directly to give
            ' the chosen number the same handling as a typed one.
            inp_Leave(sender, New EventArgs)

        Catch ex As Exception
            err.ProgrammName = "frmMandStamm, in AuswahlHilfe"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub FaSelect()
        Try
            ' Rows arrive ordered by FaName; cmbFaFüllen inserts them in that order and
            ' FinanzAmtAuswahl searches them.
            FaData = FaCon.abfrageAusführen("SELECT * FROM AllgFaDaten ORDER BY FaName")
        Catch ex As Exception
            err.ProgrammName = "frmMandStamm, in FaSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub WaSelect()
        Try
            WaData = WaCon.abfrageAusführen("SELECT * FROM AllgWaehrung")
        Catch ex As Exception
            err.ProgrammName = "frmMandStamm, in WaSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads every row, but the bindings, the period index and the account lookups use only row 0.
    ''' </summary>
    Private Sub MaSelect()
        Try
            MaData = MaCon.abfrageAusführen("SELECT * FROM AllgMandDaten")
        Catch ex As Exception
            err.ProgrammName = "frmMandStamm, in MaSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub welvoVik_Load(sender As Object, e As EventArgs) Handles Me.Load
        '---------------------------------------------
        ' Form laden
        '---------------------------------------------
        Try
            SetToolstrip("1,2,9,10,", "0,1,2,3,4,5,6,7,8,9,10,11,12,")
            MaCon.pfad = Info.HvDbPfadMand
            FaCon.pfad = Info.HvDbPfadAllg
            KkCon.pfad = Info.HvDbPfadMand
            WaCon.pfad = Info.HvDbPfadAllg
            MaSelect()
            DataBindingSetzen()
            If Not Info.Fremdwährung Then tabFremdwährung.Hide()
            If Info.Zugriffsrecht.MandantenStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then
                funktionen.nurLesen(Me)
            End If

            ' Walks two levels only: the direct children of each tab page, plus the children of
            ' group boxes on them. A text box gets inp_Leave when its name contains "inp"
            ' anywhere, case-sensitively; text boxes nested deeper get no handler.
            For Each TabPg As TabPage In TabControl1.Controls
                For Each c As Control In TabPg.Controls()
                    If TypeOf c Is TextBox And c.Name.Contains("inp") Then
                        AddHandler c.Leave, AddressOf inp_Leave
                    ElseIf TypeOf c Is GroupBox Then
                        For Each cc As Control In c.Controls
                            If TypeOf cc Is TextBox And cc.Name.Contains("inp") Then
                                AddHandler cc.Leave, AddressOf inp_Leave
                            End If
                        Next
                    End If
                Next
            Next

            ' The loop above only picks text boxes, so the two combo boxes are wired here by hand.
            AddHandler cmbVoranmPeriode.Leave, AddressOf inp_Leave
            AddHandler cmbFinanzamt.Leave, AddressOf inp_Leave

            ' The stored MandVoranmPeriode value is used directly as an item index. It must
            ' therefore be -1 or between 0 and the item count minus one; for example, a stored 2
            ' selects the third entry.
            cmbVoranmPeriode.SelectedIndex = MaData.Rows(0).Item("MandVoranmPeriode")

            ' cmbFaFüllen must run before FinanzAmtAuswahl, because it is what loads the FaData
            ' that FinanzAmtAuswahl searches.
            cmbFaFüllen()
            FinanzAmtAuswahl()
            KontoNamenSetzen()
            If Info.Fremdwährung Then
                WaehrungenLaden()
            End If
            ' This flag is reached only when every earlier step in this Try finished without
            ' throwing into its Catch.
            FormGeladen = True
        Catch ex As Exception
            err.ProgrammName = "frmMandStamm, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Repeats one pattern for seven columns of MaData row 0. It puts the column's value into
    ''' AuswKontoNr, or an empty string when the column is DBNull, then calls KontoLesen and reads
    ''' KkData. If KkData has rows, the label shows " = " plus the first row's KontoBezeichnung and
    ''' the field's error is cleared; otherwise the label is blanked and "Kontonummer nicht
    ''' gefunden" is set on the field. AuswKontoNr and KkData are shared between the blocks, so each
    ''' block must set AuswKontoNr before KontoLesen and read KkData before the next block
    ''' overwrites it.
    ''' </summary>
    Private Sub KontoNamenSetzen()
        Try
            If MaData.Rows(0).IsNull("MandDebitSammelKoNr") Then
                AuswKontoNr = ""
            Else
                AuswKontoNr = MaData.Rows(0).Item("MandDebitSammelKoNr")
            End If
            KontoLesen()
            'Debitoren Sammelkonto
            If KkData.Rows.Count > 0 Then
                lblDebitorenSammelkonto.Text = " = " & KkData.Rows(0).Item("KontoBezeichnung")
                ' ErrorProvider.SetError with an empty string removes the error icon from the
                ' control.
                errProvider.SetError(inpMandDebitSammelKoNr, "")
            Else
                lblDebitorenSammelkonto.Text = ""
                errProvider.SetError(inpMandDebitSammelKoNr, "Kontonummer nicht gefunden")
            End If
            If MaData.Rows(0).IsNull("MandKreditSammelKoNr") Then
                AuswKontoNr = ""
            Else
                AuswKontoNr = MaData.Rows(0).Item("MandKreditSammelKoNr")
            End If
            KontoLesen()
            'Kreditoren Sammelkonto
            If KkData.Rows.Count > 0 Then
                lblKreditorenSammelkonto.Text = " = " & KkData.Rows(0).Item("KontoBezeichnung")
                errProvider.SetError(inpMandKreditSammelKoNr, "")
            Else
                lblKreditorenSammelkonto.Text = ""
                errProvider.SetError(inpMandKreditSammelKoNr, "Kontonummer nicht gefunden")
            End If
            ' MandKonto30 feeds lblBankKonto and the error on inpMandKonto30.
            If MaData.Rows(0).IsNull("MandKonto30") Then
                AuswKontoNr = ""
            Else
                AuswKontoNr = MaData.Rows(0).Item("MandKonto30")
            End If
            KontoLesen()
            'Kassenkonto
            If KkData.Rows.Count > 0 Then
                lblBankKonto.Text = " = " & KkData.Rows(0).Item("KontoBezeichnung")
                errProvider.SetError(inpMandKonto30, "")
            Else
                lblBankKonto.Text = ""
                errProvider.SetError(inpMandKonto30, "Kontonummer nicht gefunden")
            End If
            If MaData.Rows(0).IsNull("MandKonto12") Then
                AuswKontoNr = ""
            Else
                AuswKontoNr = MaData.Rows(0).Item("MandKonto12")
            End If
            KontoLesen()
            'Finanzamt
            If KkData.Rows.Count > 0 Then
                lblFinanzamt.Text = " = " & KkData.Rows(0).Item("KontoBezeichnung")
                errProvider.SetError(inpMandKonto12, "")
            Else
                lblFinanzamt.Text = ""
                errProvider.SetError(inpMandKonto12, "Kontonummer nicht gefunden")
            End If
            If MaData.Rows(0).IsNull("MandKonto13") Then
                AuswKontoNr = ""
            Else
                AuswKontoNr = MaData.Rows(0).Item("MandKonto13")
            End If
            KontoLesen()
            'Sozialversicherung
            If KkData.Rows.Count > 0 Then
                lblSozialversicherung.Text = " = " & KkData.Rows(0).Item("KontoBezeichnung")
                errProvider.SetError(inpMandKonto13, "")
            Else
                lblSozialversicherung.Text = ""
                errProvider.SetError(inpMandKonto13, "Kontonummer nicht gefunden")
            End If
            If MaData.Rows(0).IsNull("MandKonto7") Then
                AuswKontoNr = ""
            Else
                AuswKontoNr = MaData.Rows(0).Item("MandKonto7")
            End If
            KontoLesen()
            'Gemeinde
            If KkData.Rows.Count > 0 Then
                lblGemeinde.Text = " = " & KkData.Rows(0).Item("KontoBezeichnung")
                errProvider.SetError(inpMandKonto7, "")
            Else
                lblGemeinde.Text = ""
                errProvider.SetError(inpMandKonto7, "Kontonummer nicht gefunden")
            End If
            If MaData.Rows(0).IsNull("MandKonto8") Then
                AuswKontoNr = ""
            Else
                AuswKontoNr = MaData.Rows(0).Item("MandKonto8")
            End If
            KontoLesen()
            'Löhne Arbeiter
            If KkData.Rows.Count > 0 Then
                lblLöhneArbeiter.Text = " = " & KkData.Rows(0).Item("KontoBezeichnung")
                errProvider.SetError(inpMandKonto8, "")
            Else
                lblLöhneArbeiter.Text = ""
                errProvider.SetError(inpMandKonto8, "Kontonummer nicht gefunden")
            End If
            If MaData.Rows(0).IsNull("MandKonto11") Then
                AuswKontoNr = ""
            Else
                AuswKontoNr = MaData.Rows(0).Item("MandKonto11")
            End If
            KontoLesen()
            'Löhne Angestellte
            If KkData.Rows.Count > 0 Then
                lblLöhneAngestellte.Text = " = " & KkData.Rows(0).Item("KontoBezeichnung")
                errProvider.SetError(inpMandKonto11, "")
            Else
                lblLöhneAngestellte.Text = ""
                errProvider.SetError(inpMandKonto11, "Kontonummer nicht gefunden")
            End If
        Catch ex As Exception
            err.ProgrammName = "frmMandStamm, in KontoNamenSetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Called from Load only when Info.Fremdwährung is true, so WaData stays unloaded otherwise.
    ''' </summary>
    Private Sub WaehrungenLaden()
        Try
            WaSelect()
            If WaData.Rows.Count = 0 Then
                Exit Sub
            End If
        Catch ex As Exception
            err.ProgrammName = "frmMandStamm, in WährungenLaden"
            err.VbStandardFehler(ex)
        End Try
    End Sub
#Region "FinanzAmt"
    ''' <summary>
    ''' Compares every FaData row's FaNummer with MandFaNr of MaData row 0, using late-bound Object
    ''' equality. If several rows match, the last one wins; if none matches, FaText stays empty. The
    ''' name is written through SelectedText, which changes the combo's edit portion rather than
    ''' selecting an item by index.
    ''' </summary>
    Private Sub FinanzAmtAuswahl()
        '-----------------------------------
        ' InitComboBox füllen und den 
        ' Index der akt. Fa aus der Datenbank
        ' für den Index der Filterkombobox holen
        '-----------------------------------
        Try
            Dim FaText As String = ""

            For i = 0 To FaData.Rows.Count - 1
                If FaData.Rows(i).Item("FaNummer") = MaData.Rows(0).Item("MandFaNr") Then
                    FaText = FaData.Rows(i).Item("FaName")
                End If
            Next
            cmbFinanzamt.SelectedText = FaText
        Catch ex As Exception
            err.ProgrammName = "frmMandStamm, in FinanzAmtAuswahl"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts each FaName at its row number, so the items first follow FaData's FaName order.
    ''' Setting Sorted afterwards re-sorts them alphabetically in the combo's own way.
    ''' </summary>
    Private Sub cmbFaFüllen()
        '-----------------------------------------
        ' InitCombo füllen
        '-----------------------------------------
        Try
            FaSelect()
            With FaData
                For RowNum = 0 To .Rows.Count - 1
                    cmbFinanzamt.Items.Insert(RowNum, .Rows(RowNum).Item("FaName"))
                Next
            End With
            cmbFinanzamt.Sorted = True
        Catch ex As Exception
            err.ProgrammName = "frmMandStamm, in cmbFaFüllen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Clears bindings depth-first on the given control and every control below it, however deeply
    ''' nested.
    ''' </summary>
    Private Sub DataBindingClearen(c As Control)
        c.DataBindings.Clear()
        For Each con As Control In c.Controls
            DataBindingClearen(con)
        Next
    End Sub

    ''' <summary>
    ''' Clears every binding on the form first, because DataBindings.Add throws when a control
    ''' already has a binding for Text. That lets this method run again without failing. Fields
    ''' whose names do not match their columns are bound explicitly; for example, inpMandAnrede1
    ''' maps to MandAnr0, with the number shifted down by one. Fields on tabIndexBez and tabKonten
    ''' are then bound by name convention. Binding to the DataTable ties each control to its current
    ''' row, which starts at row 0.
    ''' </summary>
    Private Sub DataBindingSetzen()
        Try
            DataBindingClearen(Me)

            inpMandName1.DataBindings.Add("Text", MaData, "MandName")
            inpMandName2.DataBindings.Add("Text", MaData, "MandName2")
            inpMandName3.DataBindings.Add("Text", MaData, "MandName3")

            inpMandAnschrift.DataBindings.Add("Text", MaData, "MandAnschrift")
            inpMandPLZ.DataBindings.Add("Text", MaData, "MandPlz")
            inpMandOrt.DataBindings.Add("Text", MaData, "MandOrt")
            inpMandNat.DataBindings.Add("Text", MaData, "MandNation")
            inpMandTelefon.DataBindings.Add("Text", MaData, "MandTelefonNr")
            inpMandFax.DataBindings.Add("Text", MaData, "MandFaxNr")

            inpMandBagatell.DataBindings.Add("Text", MaData, "MandBagatellBetrag")
            inpMandMahn.DataBindings.Add("Text", MaData, "MandMahnSpesen")
            inpMandUID.DataBindings.Add("Text", MaData, "MandUID")
            inpMandDVR.DataBindings.Add("Text", MaData, "MandDvr")
            inpMandSteuernummer.DataBindings.Add("Text", MaData, "MandSteuerNr")
            inpMandFaNr.DataBindings.Add("Text", MaData, "MandFaNr")

            inpMandReferat.DataBindings.Add("Text", MaData, "MandReferat")
            inpMandBlz.DataBindings.Add("Text", MaData, "MandMiEinktoBlz")
            inpMandBankKonto.DataBindings.Add("Text", MaData, "MandMiKontoNr")
            inpMandKontoBez.DataBindings.Add("Text", MaData, "MandMikoBezeich")
            inpMandKontoKurzbez.DataBindings.Add("Text", MaData, "MandMikoKurzbez")
            inpMandCreditorID.DataBindings.Add("Text", MaData, "MandCreditorID")
            inpMandBuJahr.DataBindings.Add("Text", MaData, "MandBuchJahr")
            inpMandMonStatus.DataBindings.Add("Text", MaData, "MandMonStatusDatum")

            inpMandAnrede1.DataBindings.Add("Text", MaData, "MandAnr0")
            inpMandAnrede2.DataBindings.Add("Text", MaData, "MandAnr1")
            inpMandAnrede3.DataBindings.Add("Text", MaData, "MandAnr2")
            inpMandAnrede4.DataBindings.Add("Text", MaData, "MandAnr3")
            inpMandAnrede5.DataBindings.Add("Text", MaData, "MandAnr4")
            inpMandAnrede6.DataBindings.Add("Text", MaData, "MandAnr5")
            inpMandAnrede7.DataBindings.Add("Text", MaData, "MandAnr6")
            inpMandAnrede8.DataBindings.Add("Text", MaData, "MandAnr7")
            inpMandAnrede9.DataBindings.Add("Text", MaData, "MandAnr8")
            inpMandAnrede10.DataBindings.Add("Text", MaData, "MandAnr9")
            inpMandAnrede11.DataBindings.Add("Text", MaData, "MandAnr10")
            inpMandAnrede12.DataBindings.Add("Text", MaData, "MandAnr11")
            inpMandAnrede13.DataBindings.Add("Text", MaData, "MandAnr12")
            inpMandAnrede14.DataBindings.Add("Text", MaData, "MandAnr13")
            inpMandAnrede15.DataBindings.Add("Text", MaData, "MandAnr14")
            inpMandAnrede16.DataBindings.Add("Text", MaData, "MandAnr15")
            inpMandAnrede17.DataBindings.Add("Text", MaData, "MandAnr16")
            inpMandAnrede18.DataBindings.Add("Text", MaData, "MandAnr17")
            inpMandAnrede19.DataBindings.Add("Text", MaData, "MandAnr18")
            inpMandAnrede20.DataBindings.Add("Text", MaData, "MandAnr19")

            inpMandAnredeKurz1.DataBindings.Add("Text", MaData, "MandAnrKurz0")
            inpMandAnredeKurz2.DataBindings.Add("Text", MaData, "MandAnrKurz1")
            inpMandAnredeKurz3.DataBindings.Add("Text", MaData, "MandAnrKurz2")
            inpMandAnredeKurz4.DataBindings.Add("Text", MaData, "MandAnrKurz3")
            inpMandAnredeKurz5.DataBindings.Add("Text", MaData, "MandAnrKurz4")
            inpMandAnredeKurz6.DataBindings.Add("Text", MaData, "MandAnrKurz5")
            inpMandAnredeKurz7.DataBindings.Add("Text", MaData, "MandAnrKurz6")
            inpMandAnredeKurz8.DataBindings.Add("Text", MaData, "MandAnrKurz7")
            inpMandAnredeKurz9.DataBindings.Add("Text", MaData, "MandAnrKurz8")
            inpMandAnredeKurz10.DataBindings.Add("Text", MaData, "MandAnrKurz9")
            inpMandAnredeKurz11.DataBindings.Add("Text", MaData, "MandAnrKurz10")
            inpMandAnredeKurz12.DataBindings.Add("Text", MaData, "MandAnrKurz11")
            inpMandAnredeKurz13.DataBindings.Add("Text", MaData, "MandAnrKurz12")
            inpMandAnredeKurz14.DataBindings.Add("Text", MaData, "MandAnrKurz13")
            inpMandAnredeKurz15.DataBindings.Add("Text", MaData, "MandAnrKurz14")
            inpMandAnredeKurz16.DataBindings.Add("Text", MaData, "MandAnrKurz15")
            inpMandAnredeKurz17.DataBindings.Add("Text", MaData, "MandAnrKurz16")
            inpMandAnredeKurz18.DataBindings.Add("Text", MaData, "MandAnrKurz17")
            inpMandAnredeKurz19.DataBindings.Add("Text", MaData, "MandAnrKurz18")
            inpMandAnredeKurz20.DataBindings.Add("Text", MaData, "MandAnrKurz19")

            ' The column name is the control name minus its first three characters; for example,
            ' inpMandKonto30 binds to MandKonto30. This only yields a real column when the name
            ' begins with "inp", although the test merely checks that "inp" appears somewhere.
            For Each cb As Control In tabIndexBez.Controls()
                If cb.Name.Contains("inp") And TypeOf cb Is TextBox Then
                    ' A control here may already carry a Text binding from the explicit list
                    ' above, and Add would reject a second one.
                    cb.DataBindings.Clear()
                    cb.DataBindings.Add("Text", MaData, cb.Name.Substring(3))
                End If
            Next

            For Each cb As Control In tabKonten.Controls()
                If cb.Name.Contains("inp") And TypeOf cb Is TextBox Then
                    cb.DataBindings.Clear()
                    cb.DataBindings.Add("Text", MaData, cb.Name.Substring(3))
                ElseIf TypeOf cb Is GroupBox Then
                    ' Looks one level into group boxes only, in the same way as the Leave wiring
                    ' in Load.
                    For Each cbb As Control In cb.Controls
                        If cbb.Name.Contains("inp") And TypeOf cbb Is TextBox Then
                            cb.DataBindings.Clear()
                            cbb.DataBindings.Add("Text", MaData, cbb.Name.Substring(3))
                        End If
                    Next
                End If
            Next

        Catch ex As Exception
            err.ProgrammName = "frmMandStamm, in DatabindingSetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

End Class
