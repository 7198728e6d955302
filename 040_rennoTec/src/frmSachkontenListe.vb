''' <summary>
''' Produces a year-specific chart-of-accounts list through List &amp; Label, either for editing the
''' report template or for printing it. Both button handlers follow the same path: they fetch
''' account rows for the entered year into KoData, then BuildTabelle creates the flat string table
''' ÜbergabeTabelle and TabelleFüllen fills it. That table is bound to List &amp; Label under the
''' name "Tabelle". TabelleFüllen turns each account's numeric codes into short labels and asks the
''' two lookup helpers for block and ÖNORM texts, so the connection paths set at load time must be
''' in place first. The shared inDruckVerarbeitung flag keeps a second run from starting while one
''' is still active.
''' </summary>
Public Class frmSachkontenListe
    Const int_vers = "#1#"

    ''' <summary>
    ''' Connection used only by getBkBlockPosText. Its path is set in the Load handler and it is
    ''' closed in DatenbankenSchließen.
    ''' </summary>
    Dim BkPosCon As New hvwDBCon.hvwDBConNET
    Dim BkPosData As DataTable
    ''' <summary>
    ''' Connection used only by getÖNORMPos. It is kept apart from BkPosCon so that each lookup
    ''' fills its own result table.
    ''' </summary>
    Dim ÖnPosCon As New hvwDBCon.hvwDBConNET
    Dim ÖnPosData As DataTable
    ''' <summary>
    ''' Account rows for the chosen year, set by Designer_Click or DruckStarten_Click just before
    ''' BuildTabelle reads them. It is Nothing until one of those runs.
    ''' </summary>
    Dim KoData As DataTable
    ''' <summary>
    ''' Recreated on every BuildTabelle call, so repeated runs never add to the rows of an earlier
    ''' run.
    ''' </summary>
    Dim ÜbergabeTabelle As DataTable

    ''' <summary>
    ''' Runs on every visibility change, when the form is shown as well as hidden, and again on
    ''' FormClosed, so both lookup connections are closed several times over the form's life.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles MyBase.VisibleChanged, MyBase.FormClosed
        ÖnPosCon.schließen()
        BkPosCon.schließen()
    End Sub
    ''' <summary>
    ''' Prepares the form. The year defaults to the current year, and the Designer button is shown
    ''' only when info.UserNr is 0. Both lookup connections get the tenant database path here, so
    ''' the lookups depend on this handler having run.
    ''' </summary>
    Private Sub frmSachkontenListe_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ToolBar.Visible = False
            err.DllName = "rennoTec"

            setMenu(False)
            addMenuBarItem("AuswahlHilfe", "Auswahlhilfe (F2)", "")
            MenuBar.Items("AuswahlHilfe").DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            AddHandler MenuBar.Items("AuswahlHilfe").Click, AddressOf AuswahlHilfe

            KontenAuswahl.init(info)
            KontenAuswahl.SachkontenAuswahl = True
            ' The year text is later passed through CInt in TabelleFüllen and concatenated into
            ' the selection filter, so it must stay a plain number.
            inpAuswahlJahr.Text = Format(Now, "yyyy")
            Designer.Visible = (info.UserNr = 0)

            KontenAuswahl.bSaldenListeSachkonten = 99

            info.ListLabel.ConvertCRLF = True

            BkPosCon.pfad = info.HvDbPfadMand
            ÖnPosCon.pfad = info.HvDbPfadMand

        Catch ex As Exception
            err.ProgrammName = "frmSachkontenListe, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub AuswahlHilfe()
        Try
        Catch ex As Exception
            err.ProgrammName = "frmSachkontenListe, in AuswahlHilfe"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Every column is added without a type, so each one holds its value as text. The table name
    ''' "Tabelle" must match the data member passed to SetDataBinding.
    ''' </summary>
    Private Sub BuildTabelle()
        Try
            ÜbergabeTabelle = New DataTable
            ÜbergabeTabelle.TableName = "Tabelle"
            ÜbergabeTabelle.Columns.Add("KoNr")
            ÜbergabeTabelle.Columns.Add("Bezeichnung")
            ÜbergabeTabelle.Columns.Add("Typ")
            ÜbergabeTabelle.Columns.Add("Proz")
            ÜbergabeTabelle.Columns.Add("KoNrUst")
            ÜbergabeTabelle.Columns.Add("Voranm")
            ÜbergabeTabelle.Columns.Add("AbrTypus")
            ÜbergabeTabelle.Columns.Add("EA")
            ÜbergabeTabelle.Columns.Add("PosText")
            ÜbergabeTabelle.Columns.Add("AbrSl")
            ÜbergabeTabelle.Columns.Add("Pr")
            ÜbergabeTabelle.Columns.Add("VerdichtArt")
            ÜbergabeTabelle.Columns.Add("ÖNORMPos")
            ÜbergabeTabelle.Columns.Add("AbschlArt")
            ÜbergabeTabelle.Columns.Add("SbkVug")
            ÜbergabeTabelle.Columns.Add("Ebk")
            ÜbergabeTabelle.Columns.Add("Storno")

            TabelleFüllen()
        Catch ex As Exception
            err.ProgrammName = "frmSachkontenListe, in BuildTabelle"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies each account row into one ÜbergabeTabelle row and converts its codes into display
    ''' labels. If any step throws, the catch reports the error and ends the loop, and the rows
    ''' already added stay in the table.
    ''' </summary>
    Private Sub TabelleFüllen()
        Try
            Dim aktDatensatz As DataRow
            Dim Voranm As String
            Dim i As Integer

            i = 1
            ' The bar steps once per account, so after the last record it reaches
            ' KoData.Rows.Count. The counter i only feeds the "n / total" text.
            progBar.Maximum = KoData.Rows.Count
            progBar.Value = 0

            For Each SQLDatensatz As DataRow In KoData.Rows
                lblProgress.Text = "Verarbeite Datensatz " & i & " / " & KoData.Rows.Count
                ' Pumps window messages so the label repaints. It also lets clicks be handled
                ' mid-loop, which is why the button handlers check inDruckVerarbeitung.
                Application.DoEvents()

                aktDatensatz = ÜbergabeTabelle.NewRow()
                aktDatensatz("KoNr") = SQLDatensatz("KontoNr")
                aktDatensatz("Bezeichnung") = SQLDatensatz("KontoBezeichnung")

                ' Only type 0 or 1 gets a label. Any other type leaves Typ unset, so it stays
                ' DBNull.
                Select Case SQLDatensatz("KontoTypus")
                    Case 0 : aktDatensatz("Typ") = "Kanzl"
                    Case 1 : aktDatensatz("Typ") = "Obj"
                End Select
                ' Always two digits, for example 7 becomes "07" and 20 stays "20". A DBNull rate
                ' makes CInt throw and stops the loop.
                aktDatensatz("Proz") = Format(CInt(SQLDatensatz("KontoUstProz")), "00")
                ' A missing or all-zero tax account is shown blank. For example "0000  " is blank
                ' after RTrim, while "3500" is copied as it is.
                If IsDBNull(SQLDatensatz("KontoUstKtoNr")) Then
                    aktDatensatz("KoNrUst") = ""
                Else
                    If RTrim(SQLDatensatz("KontoUstKtoNr")) = "0000" Then
                        aktDatensatz("KoNrUst") = ""
                    Else
                        aktDatensatz("KoNrUst") = SQLDatensatz("KontoUstKtoNr")
                    End If
                End If
                ' Voranm is reused as a scratch string for several columns. Here it starts empty,
                ' so a zero position or an unmatched code before 2003 gives "".
                Voranm = ""
                If SQLDatensatz("KontoVoranmPos") > 0 Then
                    ' The year picks the code table. Years below 2003 use the old texts and years
                    ' above 2002 use "Code nnn". For example, position 21 gives "Vorsteuer" for
                    ' 2002 and "Code 021" for 2003.
                    If CInt(inpAuswahlJahr.Text) < 2003 Then
                        Select Case SQLDatensatz("KontoVoranmPos")
                            Case 3
                                Voranm = "Erlöse 10%"
                            Case 13
                                Voranm = "Mwst 10%"
                            Case 1
                                Voranm = "Erlöse 20%"
                            Case 11
                                Voranm = "Mwst 20%"
                            Case 29
                                Voranm = "Hinzurech"
                            Case 21
                                Voranm = "Vorsteuer"
                            Case 53
                                Voranm = "WeAufw 10%"
                            Case 51
                                Voranm = "WeAufw 20%"
                        End Select
                    End If
                    If CInt(inpAuswahlJahr.Text) > 2002 Then
                        Select Case SQLDatensatz("KontoVoranmPos")
                            Case 5
                                Voranm = "Code 005"
                            Case 1
                                Voranm = "Code 001"
                            Case 21
                                Voranm = "Code 021"
                            Case 11
                                Voranm = "Code 011"
                            Case 12
                                Voranm = "Code 012"
                            Case 15
                                Voranm = "Code 015"
                            Case 17
                                Voranm = "Code 017"
                            Case 18
                                Voranm = "Code 018"
                            Case 19
                                Voranm = "Code 019"
                            Case 16
                                Voranm = "Code 016"
                            Case 20
                                Voranm = "Code 020"
                            Case 22
                                Voranm = "Code 022"
                            Case 29
                                Voranm = "Code 029"
                            Case 27
                                Voranm = "Code 027"
                            Case 28
                                Voranm = "Code 028"
                            Case 25
                                Voranm = "Code 025"
                            Case 35
                                Voranm = "Code 035"
                            Case 52
                                Voranm = "Code 052"
                            Case 38
                                Voranm = "Code 038"
                            Case 56
                                Voranm = "Code 056"
                            Case 57
                                Voranm = "Code 057"
                            Case 48
                                Voranm = "Code 048"
                            Case 71
                                Voranm = "Code 071"
                            Case 72
                                Voranm = "Code 072"
                            Case 73
                                Voranm = "Code 073"
                            Case 75
                                Voranm = "Code 075"
                            Case 76
                                Voranm = "Code 076"
                            Case 77
                                Voranm = "Code 077"
                            Case 60
                                Voranm = "Code 060"
                            Case 61
                                Voranm = "Code 061"
                            Case 65
                                Voranm = "Code 065"
                            Case 66
                                Voranm = "Code 066"
                            Case 82
                                Voranm = "Code 082"
                            Case 64
                                Voranm = "Code 064"
                            Case 62
                                Voranm = "Code 062"
                            Case 63
                                Voranm = "Code 063"
                            Case 67
                                Voranm = "Code 067"
                            Case 90
                                Voranm = "Code 090"
                            Case 97
                                Voranm = "WE-Aufw.97"
                            Case 98
                                Voranm = "WE-Aufw.98"
                            Case 99
                                Voranm = "U SammelK."
                            ' Only the table for 2003 onward flags an unknown position. The older
                            ' table leaves it as "".
                            Case Else
                                Voranm = "FALSCH"
                        End Select
                    End If
                End If
                aktDatensatz("Voranm") = Voranm

                ' Reset to Nothing rather than "", so an unmatched code stores Nothing in
                ' AbrTypus.
                Voranm = Nothing
                ' An HE position takes priority. Only accounts without one are classified by
                ' KontoBkENAbrDef (1 or 2).
                If SQLDatensatz("KontoHeEinnAusgPos") > 0 Then
                    Voranm = "HE-Abr"
                Else
                    Select Case SQLDatensatz("KontoBkENAbrDef")
                        Case 1 : Voranm = "Mi-BK-Abr"
                        Case 2 : Voranm = "WE-Abr"
                    End Select
                End If
                aktDatensatz("AbrTypus") = Voranm

                Voranm = Nothing
                ' The two code sets map 1 and 2 the opposite way round. An HE position of 1 is
                ' "Einn", while a BK position of 1 is "Ausg".
                If SQLDatensatz("KontoHeEinnAusgPos") > 0 Then
                    Select Case SQLDatensatz("KontoHeEinnAusgPos")
                        Case 1 : Voranm = "Einn"
                        Case 2 : Voranm = "Ausg"
                        Case 3 : Voranm = "Verr"
                        Case 4 : Voranm = "Bk-SV"
                    End Select
                Else
                    Select Case SQLDatensatz("KontoBkEinnAusgPos")
                        Case 1 : Voranm = "Ausg"
                        Case 2 : Voranm = "Einn"
                        Case 3 : Voranm = "Verr"
                        Case 4 : Voranm = "Bk-SV"
                    End Select
                End If
                aktDatensatz("EA") = Voranm

                ' For HE accounts, PosText shows the condensing mode and the three BK columns are
                ' set blank. For other accounts they are filled only when a block position exists,
                ' and otherwise stay DBNull.
                If SQLDatensatz("KontoHeEinnAusgPos") > 0 Then
                    Select Case SQLDatensatz("KontoHeAbrVerdichtKz")
                        Case 0 : aktDatensatz("PosText") = "Bu-Zeilen"
                        Case 1 : aktDatensatz("PosText") = "Ko-AbrSaldo"
                        Case 2 : aktDatensatz("PosText") = "Ko-Monsaldo,Dat"
                        Case 3 : aktDatensatz("PosText") = "Ko-MonSaldo,Txt"
                        Case 4 : aktDatensatz("PosText") = "BuDat/Bel"
                        Case 5 : aktDatensatz("PosText") = "Von/Bis,KoSaldo"
                        Case Else : aktDatensatz("PosText") = ""
                    End Select
                    aktDatensatz("AbrSl") = ""
                    aktDatensatz("Pr") = ""
                    aktDatensatz("VerdichtArt") = ""
                Else
                    ' Each row with a block position runs one database query through
                    ' getBkBlockPosText. An unknown block number shows "???".
                    If SQLDatensatz("KontoBkBlockPos") > 0 Then
                        aktDatensatz("PosText") = getBkBlockPosText(SQLDatensatz("KontoBkBlockPos"))
                        aktDatensatz("AbrSl") = SQLDatensatz("KontoAbrSchlPos")
                        aktDatensatz("Pr") = Format(CInt(SQLDatensatz("KontoAbrUstProz")), "00")
                        Select Case SQLDatensatz("KontoBkAbrVerdichtKz")
                            Case 0 : aktDatensatz("VerdichtArt") = "Bu-Zeilen"
                            Case 1 : aktDatensatz("VerdichtArt") = "Ko-AbrSaldo"
                            Case 2 : aktDatensatz("VerdichtArt") = "Ko-Monsaldo,Dat"
                            Case 3 : aktDatensatz("VerdichtArt") = "Ko-MonSaldo,Txt"
                            Case 4 : aktDatensatz("VerdichtArt") = "BuDat/Bel"
                            Case 5 : aktDatensatz("VerdichtArt") = "Von/Bis,KoSaldo"
                            Case Else : aktDatensatz("VerdichtArt") = ""
                        End Select
                    End If
                End If
                ' The ÖNORM position is shown only for accounts without an HE position and with a
                ' group greater than 0. The group and sub-position together pick the text.
                If SQLDatensatz("KontoHeEinnAusgPos") = 0 Then
                    If SQLDatensatz("KontoÖNORMAbrPos_I_II_III") > 0 Then
                        aktDatensatz("ÖNORMPos") = getÖNORMPos(SQLDatensatz("KontoÖNORMAbrPos_I_II_III"), SQLDatensatz("KontoÖNORMAbrPos_ABC"))
                    Else
                        aktDatensatz("ÖNORMPos") = ""
                    End If
                Else
                    aktDatensatz("ÖNORMPos") = ""
                End If

                Voranm = Nothing
                ' Only codes 1 to 5 have labels. Zero or an unmatched code leaves Nothing in
                ' AbschlArt.
                If SQLDatensatz("KontoAbschlArt") > 0 Then
                    Select Case SQLDatensatz("KontoAbschlArt")
                        Case 1
                            Voranm = "Aufw-/Erlöse"
                        Case 2
                            Voranm = "Bestandsko"
                        Case 3
                            Voranm = "GuV-Sammel"
                        Case 4
                            Voranm = "SBK-Sammel"
                        Case 5
                            Voranm = "EBK-Sammel"
                    End Select
                End If
                aktDatensatz("AbschlArt") = Voranm

                ' In VB, comparing a string with Nothing treats Nothing as "". So an empty or
                ' all-space account number, or "0000", is shown blank, just like DBNull.
                If IsDBNull(SQLDatensatz("KontoSBKGuvKontoNr")) Then
                    aktDatensatz("SbkVug") = ""
                Else
                    If RTrim(SQLDatensatz("KontoSBKGuvKontoNr")) = Nothing Or RTrim(SQLDatensatz("KontoSBKGuvKontoNr")) = "0000" Then
                        aktDatensatz("SbkVug") = ""
                    Else
                        aktDatensatz("SbkVug") = SQLDatensatz("KontoSBKGuvKontoNr")
                    End If
                End If

                If IsDBNull(SQLDatensatz("KontoEbkKontoNr")) Then
                    aktDatensatz("Ebk") = ""
                Else
                    If RTrim(SQLDatensatz("KontoEbkKontoNr")) = Nothing Or RTrim(SQLDatensatz("KontoEbkKontoNr")) = "0000" Then
                        aktDatensatz("Ebk") = ""
                    Else
                        aktDatensatz("Ebk") = SQLDatensatz("KontoEbkKontoNr")
                    End If
                End If

                ' AndAlso skips the date comparisons when the value is DBNull. Dates outside the
                ' open range between Date.MinValue and the upper literal show blank, and others
                ' show as month and two-digit year, such as "03.21".
                If Not IsDBNull(SQLDatensatz("KontoStornoDatum")) AndAlso _
                   SQLDatensatz("KontoStornoDatum") > Date.MinValue AndAlso SQLDatensatz("KontoStornoDatum") < #12/31/2099# Then
                    aktDatensatz("Storno") = Format(SQLDatensatz("KontoStornoDatum"), "MM.yy")
                Else
                    aktDatensatz("Storno") = ""
                End If

                ' This check runs after PosText and Pr were set, so it overwrites them. For
                ' example, KontoBkENAbrDef 1 with KontoBkBlockPos 0 is flagged. Because And does
                ' not short-circuit, all three fields are read for every row.
                If SQLDatensatz("KontoBkENAbrDef") > 0 And _
                    (SQLDatensatz("KontoBkBlockPos") <= 0 Or SQLDatensatz("KontoBkEinnAusgPos") = 0 Or SQLDatensatz("KontoAbrUstProz") = 100) Then
                    aktDatensatz("PosText") = "!!FALSCHE BK-DEF!!"
                    aktDatensatz("Pr") = "100"
                End If

                ÜbergabeTabelle.Rows.Add(aktDatensatz)
                i += 1
                progBar.PerformStep()
                Application.DoEvents()

            Next SQLDatensatz

        Catch ex As Exception
            err.ProgrammName = "frmSachkontenListe, in TabelleFüllen"
            err.VbStandardFehler(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Returns the ÖNORM text for a group and sub-position pair. It returns "???" when no row
    ''' matches or when the query fails, and the failure is also reported through err.
    ''' </summary>
    Private Function getÖNORMPos(ByVal pos123 As Object, ByVal posABC As Object) As String
        Try
            Dim Sql As String
            ' CLng forces both values to whole numbers before they are concatenated into the SQL.
            ' For example, 2 and 1 give "WHERE AbrPosBkPos1 = 2 AND AbrPosBkPos2 = 1".
            Sql = "SELECT * FROM AbrPosBkAbr " & _
                " WHERE AbrPosBkPos1 = " & CLng(pos123) & _
                " AND AbrPosBkPos2 = " & CLng(posABC)
            ÖnPosData = ÖnPosCon.abfrageAusführen(Sql)
            ' If several rows match, only the first one's text is used.
            If ÖnPosData.Rows.Count = 0 Then
                Return "???"
            End If
            Return ÖnPosData.Rows(0).Item("AbrPosBkPosText")
        Catch ex As Exception
            err.ProgrammName = "frmSachkontenListe, in getÖNORMPos"
            err.VbStandardFehler(ex)
            Return "???"
        End Try
    End Function
    ''' <summary>
    ''' Looks up the text of a BK block by number and returns "???" if there is no match or an
    ''' error. The Object passed by TabelleFüllen is converted to Integer on the call.
    ''' </summary>
    Private Function getBkBlockPosText(ByVal BlockPos As Integer) As String
        Try
            Dim Sql As String
            Sql = "SELECT * FROM AbrPosBkBlöcke " & _
                " WHERE BkBlockPos = " & BlockPos
            BkPosData = BkPosCon.abfrageAusführen(Sql)
            If BkPosData.Rows.Count = 0 Then
                Return "???"
            End If
            Return BkPosData.Rows(0).Item("BkBlockText")
        Catch ex As Exception
            err.ProgrammName = "frmSachkontenListe, in getBkBlockPosText"
            err.VbStandardFehler(ex)
            Return "???"
        End Try
    End Function
    Private Sub Designer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Designer.Click
        ' DoEvents inside the run can let a second click arrive. This flag makes that click return
        ' at once. Every Exit Sub below still passes through Finally, which clears the flag.
        If inDruckVerarbeitung Then Exit Sub
        Try
            inDruckVerarbeitung = True
            KontenAuswahl.ZusatzParameter = "KontoJJ = " & inpAuswahlJahr.Text

            ' The year filter is set on KontenAuswahl just before this call. A Nothing result ends
            ' the run without a message.
            KoData = KontenAuswahl.getTable(Date.MinValue, Date.MinValue, Nothing)
            If KoData Is Nothing Then Exit Sub

            ' BuildTabelle fills the table from KoData. If every record failed or none were found,
            ' the user gets a balloon tip and no designer opens.
            BuildTabelle()
            If ÜbergabeTabelle.Rows.Count = 0 Then
                info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                Exit Sub
            End If

            ' The year and the tenant number, padded to two digits, are passed as report variables
            ' alongside the table.
            info.ListLabel.Variables.Add("AuswahlJahr", inpAuswahlJahr.Text)
            info.ListLabel.Variables.Add("Mandant", Format(info.MandantNummer, "00"))
            Application.DoEvents()

            ' The data member "Tabelle" matches the TableName set in BuildTabelle.
            info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")
            Application.DoEvents()

            info.ListLabel.AutoProjectFile = info.HvDbPfadTemplate & "\Templates\Sachkontenplan Liste.lst"
            Application.DoEvents()

            ' FileAlsoNew lets the designer open the list project even if the template file does
            ' not exist yet.
            info.ListLabel.AutoProjectType = combit.ListLabel24.LlProject.List Or combit.ListLabel24.LlProject.FileAlsoNew
            Application.DoEvents()

            Try
                info.ListLabel.Design()
            Catch objectDisposedException As ObjectDisposedException
                ' This exception will be thrown when the user closes the designer, ignore it
            End Try

        Catch lle As combit.ListLabel24.ListLabelException
            MessageBox.Show("Information: " & lle.Message & Chr(13) + Chr(10) & _
                "This information was generated by a List & Label custom exception.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            inDruckVerarbeitung = False
        End Try

    End Sub

    ''' <summary>
    ''' Prints the list by the same data steps as Designer_Click, then runs two print dialogs one
    ''' after the other. First it checks the client version against the template and stops if
    ''' ClientUpdateIstAlt returns True.
    ''' </summary>
    Private Sub DruckStarten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DruckStarten.Click
        If funktionen.ClientUpdateIstAlt(info.ProgrammVersionClient, info.ProgrammVersionServer, info.DBVersion, info.HvDbPfadTemplate & "\Templates\Sachkontenplan Liste.lst", False) Then
            Exit Sub
        End If
        ' The version check comes before this guard, so it runs even while a print is active. Past
        ' this point the flag blocks re-entry until Finally clears it.
        If inDruckVerarbeitung Then Exit Sub
        Try
            inDruckVerarbeitung = True

            KontenAuswahl.ZusatzParameter = "KontoJJ = " & inpAuswahlJahr.Text

            KoData = KontenAuswahl.getTable(Date.MinValue, Date.MinValue, Nothing)
            If KoData Is Nothing Then Exit Sub

            BuildTabelle()
            If ÜbergabeTabelle.Rows.Count = 0 Then
                info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                Exit Sub
            End If

            info.ListLabel.Variables.Add("AuswahlJahr", inpAuswahlJahr.Text)
            info.ListLabel.Variables.Add("Mandant", Format(info.MandantNummer, "00"))
            Application.DoEvents()

            info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")
            Application.DoEvents()

            info.ListLabel.AutoProjectFile = info.HvDbPfadTemplate & "\Templates\Sachkontenplan Liste.lst"
            Application.DoEvents()

            Try
                ' The first dialog goes straight to DirectPDF. Its errors are reported, but the
                ' normal print below still runs.
                hvwPrinter = New quariRa.hvwPrintDialog
                hvwPrinter.init(info, Nothing, "1", "1", "1", "1", "1", "1")
                hvwPrinter.intArt = 6
                hvwPrinter.DruckÜbergabeText = "Sachkontenplan-Liste"
                ' The first day of the current month, without zero padding of the month. In March
                ' it reads "01.3." followed by the year.
                hvwPrinter.AuswertAbDatum = "01." & Now.Month & "." & Now.Year
                ' Whether the result also goes into document storage is decided by
                ' funktionen.SaveToDokuVerw.
                hvwPrinter.bInDokuSpeichern = funktionen.SaveToDokuVerw(info)

                hvwPrinter.DirectPDF("", False)

            Catch ex As Exception
                err.ProgrammName = "frmSachkontenListe, in DruckStarten_Click Aufruf DirectPDF"
                err.VbStandardFehler(ex)
            Finally
                ' Disposed in Finally, so the first dialog is released even when DirectPDF throws.
                If hvwPrinter IsNot Nothing Then hvwPrinter.Dispose()
            End Try


            ' These settings turn off List & Label's own file and option prompts, so the following
            ' dialog handles printer choice.
            info.ListLabel.AutoShowSelectFile = False
            Application.DoEvents()

            info.ListLabel.AutoDestination = combit.ListLabel24.LlPrintMode.Normal
            lblProgress.Text = "Druckerauswahl..."
            info.ListLabel.AutoShowPrintOptions = False
            progBar.PerformStep()
            Application.DoEvents()

            lblProgress.Text = "Starte Druckvorgang..."
            ' A new dialog is created because the previous one was disposed. It differs from the
            ' first only in the "0" passed as its first init argument, and it is shown modally.
            hvwPrinter = New quariRa.hvwPrintDialog
            hvwPrinter.init(info, Nothing, "0", "1", "1", "1", "1", "1")
            hvwPrinter.ShowDialog()
            hvwPrinter.Dispose()
            progBar.PerformStep()
            lblProgress.Text = "Verarbeitung erfolgreich durchgeführt!"
            progBar.Value = progBar.Maximum

        Catch lle As combit.ListLabel24.ListLabelException
            err.ProgrammName = "frmSachkontenListe, in DruckSTarten"
            err.VbStandardFehler(lle)
        Finally
            inDruckVerarbeitung = False
        End Try

    End Sub
End Class
