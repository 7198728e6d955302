''' <summary>
''' Lets the user overwrite the account description and short description (ObjMikoBezeich,
''' ObjMikoKurzBez) in ObjDaten, either for every object or only for the objects that share one
''' selected IBAN. On load both connections point at the client database, and LadeComboKontoNummern
''' fills objKonten and the IBAN-to-objects dictionary that drive the two combo boxes. Choosing an
''' IBAN lists its objects, and choosing an object shows its current texts. cmdStart_Click writes
''' the new texts, either with one SQL UPDATE or by editing objKonten rows and saving through
''' ObjKontenCon, and then reloads everything. ErstelleBICAbweichungen separately compares BICs from
''' a bank CSV list with the general bank table and builds a text of mismatches.
''' </summary>
Public Class frmObjKontobezÄndern

    Private ObjData As DataTable
    Private ObjCon As New hvwDBCon.hvwDBConNET
    Private ObjKontenCon As New hvwDBCon.hvwDBConNET


    ''' <summary>
    ''' Because it also handles VisibleChanged, both connections are closed on every visibility
    ''' change, not only when the form closes.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosed
        ObjCon.schließen()
        ObjKontenCon.schließen()
    End Sub

    Private Sub frmObjLöschen_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            err.DllName = "hvwHilfsprogramme"
            ToolBar.Visible = False

            ObjCon.pfad = Info.HvDbPfadMand
            ObjKontenCon.pfad = Info.HvDbPfadMand

            inpKontoBezNeu.Text = ""

            ' With read-only rights the form is switched to read-only, but the combos are still
            ' loaded below.
            If Info.Zugriffsrecht.ObjBankkontoBezÄndern = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then
                Call funktionen.nurLesen(Me)
            End If

            LadeComboKontoNummern()

        Catch ex As Exception
            err.ProgrammName = "frmObjKontobezÄndern, in Form_Load"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub cmdStart_Click(sender As Object, e As EventArgs) Handles cmdStart.Click
        Try
            If cmbObjMiIbanListe.SelectedIndex < 0 Then Exit Sub
            progBar.Value = 0
            progBar.Maximum = 1
            lblProgress.Text = "Beginne Verarbeitung..."
            Application.DoEvents()

            lblProgress.Text = "Ändere Kontobezeichnungen..."
            Application.DoEvents()

            ' Index 0 is the "für alle Objekte ändern" entry added first in LadeComboKontoNummern,
            ' so this UPDATE has no WHERE and hits every ObjDaten row. Single quotes are doubled
            ' to stay inside the SQL literal, so O'Neil becomes O''Neil.
            If cmbObjMiIbanListe.SelectedIndex = 0 Then ' Alle ändern!
                ObjCon.abfrageAusführen("UPDATE ObjDaten SET [ObjMikoBezeich] = '" & inpKontoBezNeu.Text.Replace("'", "''") & "', [ObjMikoKurzBez] = '" & inpKontoKurzBezNeu.Text.Replace("'", "''") & "'")
            Else ' Nur bestimmte ändern
                Dim wList As New List(Of Integer)
                Dim ObjNrStr As String
                For ob = 0 To cmbObjNrAnschrift.Items.Count - 1
                    ' The object number is the text before " /", so the entry "17 / Hauptstr. 5"
                    ' yields 17. The entries are exactly the objects of the selected IBAN.
                    ObjNrStr = cmbObjNrAnschrift.Items(ob).ToString.Substring(0, cmbObjNrAnschrift.Items(ob).ToString.IndexOf(" /"))
                    wList.Add(CInt(ObjNrStr))
                Next
                ' Only rows of objKonten whose ObjNummer is in the list are edited. These are
                ' DataTable values rather than SQL text, so no quote escaping is needed here.
                For Each row As DataRow In objKonten.Rows
                    If Not wList.Contains(CInt(row("ObjNummer"))) Then Continue For

                    row("ObjMikoBezeich") = inpKontoBezNeu.Text
                    row("ObjMikoKurzBez") = inpKontoKurzBezNeu.Text
                Next

                ' Saved through ObjKontenCon, the connection whose query filled objKonten, after
                ' all rows are edited.
                ObjKontenCon.update()
            End If

            progBar.Value = progBar.Maximum
            lblProgress.Text = "Verarbeitung beendet."
            Application.DoEvents()

            Call Info.NotifyService.ShowBalloonTip(5000, "Ende", "Verarbeitung beendet.", ToolTipIcon.Info)

            inpKontoBezNeu.Text = ""
            inpKontoKurzBezNeu.Text = ""
            inpKontoBezAlt.Text = ""
            inpKontoKurzBezAlt.Text = ""
            ' The reload rebuilds objKonten and the dictionary, so the combos show the new values
            ' and the IBAN combo returns to index 0.
            LadeComboKontoNummern()

        Catch ex As Exception
            err.ProgrammName = "frmObjKontobezÄndern, in cmdStart_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    Private Sub ErstelleBICAbweichungen()
        Try
            Dim r As New CsvReader("D:\HVW\Datenbanken\allgDbBICProb\sepa-zv-vz_gesamt_allesSichtbar.csv")
            Dim lst As List(Of Bank) = r.ReadCsv
            Dim hvwAllgBankDaten As DataTable = GetBankDatenHvwDb()

            Dim ausgabe As String = "BIC lt. OeNB;BLZ lt. OeNB;Name der Bank;BIC in HVW-DB;BLZ in HVW-DB"
            Dim gesText As String = ""
            Dim anz As Integer = 0

            For Each bank As Bank In lst
                If Not IsNumeric(bank.Bankleitzahl) Then
                    Call MsgBox("NICHT NUMERISCHE BLZ gefunden !!!", MsgBoxStyle.Critical)

                    Continue For
                End If
                ' A non-numeric BLZ was skipped above because CInt and this numeric filter need a
                ' number. Only the first matching row is used.
                Dim rows() As DataRow = hvwAllgBankDaten.Select("BaBankleitz = " & CInt(bank.Bankleitzahl), "")


                If rows Is Nothing OrElse rows.Length = 0 Then
                    Continue For
                End If

                If rows(0).IsNull("BaBIC") Then
                    Call MsgBox("BIC ist in der HVW-DB ein NULL WERT: " & bank.Bankleitzahl, MsgBoxStyle.Critical)
                    Continue For
                End If

                Dim bic As String = Trim(rows(0)("BaBIC").ToString).ToUpper
                ' If the CSV BIC ends in XXX and the DB BIC does not, the DB BIC is padded to
                ' match. Example: DB "ABCDATWW" becomes "ABCDATWWXXX". DB "ABCDATWWX" ends in one
                ' X, so it gets XX. A BIC of two characters or fewer is left as is.
                If bank.SWIFTCode.ToUpper.EndsWith("XXX") Then
                    If Not rows(0)("BaBIC").ToString.ToUpper.EndsWith("XXX") Then
                        ' BIC korrigieren
                        Dim ende As String = ""
                        If bic.Length > 2 Then
                            'zeichen ersetzen durch XXX (wenn ein x dann XX uws)
                            ende = bic.Substring(bic.Length - 2)
                            If ende.Equals("XX") Then
                                bic = bic & "X"
                            Else
                                ende = bic.Substring(bic.Length - 1)
                                If ende.Equals("X") Then
                                    bic = bic & "XX"
                                Else
                                    bic = bic & "XXX"
                                End If
                            End If
                        End If
                    End If
                End If

                ' The comparison uses the padded BIC, while the semicolon line records the
                ' unmodified DB BIC and BLZ.
                If Not bank.SWIFTCode.ToUpper.Equals(bic) Then

                    Dim zn = "BIC laut OeNB: " & bank.SWIFTCode & " = " & bank.Bankenname & " mit der BLZ: " & bank.Bankleitzahl & vbNewLine & "BIC in HVW-DB: " & bic
                    Dim znf = bank.SWIFTCode & ";" & bank.Bankleitzahl & ";" & bank.Bankenname & ";" & rows(0)("BaBIC").ToString & ";" & rows(0)("BaBankleitz").ToString
                    ausgabe &= znf & vbNewLine
                    gesText &= zn & vbNewLine & vbNewLine
                    anz += 1
                End If
            Next
            ' The summary with the count is appended only when at least one mismatch was found.
            If gesText.Length > 0 Then
                gesText &= "Anzahl Abweichungen: " & anz.ToString & " (bei insg. " & lst.Count & " Vergleichen)"
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub


    Private Function GetBankDatenHvwDb() As DataTable
        ' Uses the general database path rather than the client path. The Using block disposes the
        ' connection after the query result is returned.
        Using hvwDbCon As New hvwDBCon.hvwDBConNET
            hvwDbCon.pfad = Info.HvDbPfadAllg
            Return hvwDbCon.abfrageAusführen("SELECT * FROM AllgBankDaten ORDER BY BaBankleitz;")
        End Using
    End Function


    ''' <summary>
    ''' Maps each IBAN string to its "Nummer / Anschrift" entries. Rebuilt from scratch on every
    ''' LadeComboKontoNummern call.
    ''' </summary>
    Dim BankkontoToObjNummern As Dictionary(Of String, List(Of String))
    ''' <summary>
    ''' Shared by cmdStart_Click (editing and saving) and cmbObjNrAnschrift_SelectedIndexChanged
    ''' (showing the current texts).
    ''' </summary>
    Dim objKonten As DataTable

    Private Sub LadeComboKontoNummern()
        ' Verfügbare Objekte ermitteln
        BankkontoToObjNummern = New Dictionary(Of String, List(Of String))
        objKonten = ObjKontenCon.abfrageAusführen("SELECT ObjNummer, ObjAnschrift, ObjMiIBAN, ObjMikoBezeich, ObjMikoKurzBez FROM ObjDaten ORDER BY ObjNummer; ")
        For Each wObj As DataRow In objKonten.Rows
            ' Objects without an IBAN stay in objKonten but get no combo entry, so only the "all
            ' objects" update reaches them.
            If wObj.IsNull("ObjMiIBAN") Then
                Continue For
            Else
                Dim wMikoIBAN As String = wObj("ObjMiIBAN").ToString
                If Not BankkontoToObjNummern.ContainsKey(wMikoIBAN) Then
                    BankkontoToObjNummern.Add(wMikoIBAN, New List(Of String))
                End If
                BankkontoToObjNummern(wMikoIBAN).Add(wObj("ObjNummer") & " / " & wObj("ObjAnschrift"))
            End If
        Next

        ' Verfügbare Objekte in die ComboBox laden
        cmbObjMiIbanListe.Items.Clear()
        cmbObjMiIbanListe.Items.Add("für alle Objekte ändern")
        ' Index 0 is reserved for the "all" entry, so the IBAN keys start at index 1.
        cmbObjMiIbanListe.Items.AddRange(BankkontoToObjNummern.Keys.ToArray)
        cmbObjMiIbanListe.SelectedIndex = 0

    End Sub

    Private Sub cmbObjMiIbanListe_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbObjMiIbanListe.SelectedIndexChanged
        ' Wenn man nicht auf ein Objekt geändert hat, dann nichts machen
        If cmbObjMiIbanListe.SelectedIndex <= 0 Then
            cmbObjNrAnschrift.Items.Clear()
            lblObjNummern.Text = ""
            Return
        End If

        Try
            cmbObjNrAnschrift.Items.Clear()

            Dim wList As List(Of String)
            ' The displayed combo text is the IBAN key itself. A missing key leaves wList as
            ' Nothing.
            BankkontoToObjNummern.TryGetValue(cmbObjMiIbanListe.Text, wList)
            If Not wList Is Nothing Then
                cmbObjNrAnschrift.Items.AddRange(wList.ToArray)
            End If

            If cmbObjNrAnschrift.Items.Count > 0 Then
                ' Selecting the first object raises its handler, which fills the old-description
                ' fields.
                cmbObjNrAnschrift.SelectedIndex = 0
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cmbObjNrAnschrift_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbObjNrAnschrift.SelectedIndexChanged
        If cmbObjNrAnschrift.SelectedIndex < 0 Then Exit Sub

        ' Each entry was built as "Nummer / Anschrift" in LadeComboKontoNummern, so the text
        ' before " /" is the object number.
        Dim ObjNrStr As String = cmbObjNrAnschrift.Text.Substring(0, cmbObjNrAnschrift.Text.IndexOf(" /"))

        ' Checked as numeric before it is spliced into the Select filter expression.
        If Not IsNumeric(ObjNrStr) Then Exit Sub

        Dim rows() As DataRow = objKonten.Select("ObjNummer = " & ObjNrStr)

        If rows Is Nothing OrElse rows.Length = 0 Then Exit Sub

        ' Shows the current texts of the first matching row as the old values.
        inpKontoBezAlt.Text = rows(0)("ObjMikoBezeich").ToString
        inpKontoKurzBezAlt.Text = rows(0)("ObjMikoKurzBez").ToString
    End Sub
End Class
