' Builds a List & Label list from the rows of BeWertsDaten, or of SubBeWertsDaten when chkSubBns
' is ticked, and either opens the designer on it or prints it through a print dialog. Both button
' handlers follow the same path. SetAuswahlObjekt or SetAuswahlObjektSubBn configure the BeAuswahl
' query and clear its extra condition, then the checkboxes add date and variant conditions,
' getTable fills BeData, and BuildTabelle turns BeData into the text table ÜbergabeTabelle plus a
' typed copy for Excel. While filling, the rows are walked grouped by object, and each time the
' object number changes the previous object's rows are exported as a separate PDF through
' hvwPrinter. The fields ObjData, MaData and hvwPrinter carry state between these steps, so
' CheckObjekt must run for an object before its rows are formatted, and InitializePrintDialog must
' run before any export.
Imports System
Imports System.Math
Imports combit.ListLabel24
Imports System.Drawing.Printing
Imports System.Drawing.Font

Public Class frmIndexDaten
    Inherits quariRa.hvwStandardForm

#Region "Deklarationen"
    ''' <summary>
    ''' Mandant record from funktionen.MandSelect; only row 0 is read, as the source of the
    ''' index-type names in getIndexBezeichnung.
    ''' </summary>
    Dim MaData As DataTable
    ''' <summary>
    ''' Status date and address of the object last checked by CheckObjekt; overwritten on every
    ''' call, and getObjMonStatus and getObjAnschrift read whatever it holds at that moment.
    ''' </summary>
    Dim ObjData As DataTable
    ''' <summary>
    ''' Schema copy of ÜbergabeTabelle that ExportObjektToPDF clears and refills with one object's
    ''' rows before each PDF export.
    ''' </summary>
    Dim PDFÜbergabeTabelle As DataTable
    ''' <summary>
    ''' Result of BeAuswahl.getTable, ordered by object, unit, tenant and posten number; the fill
    ''' loops rely on that order to group rows by object.
    ''' </summary>
    Dim BeData As DataTable
    ''' <summary>
    ''' All formatted list rows as text columns, accumulated across every object and bound to List
    ''' &amp; Label under the name "Tabelle".
    ''' </summary>
    Dim ÜbergabeTabelle As DataTable
    ''' <summary>
    ''' Same rows with numeric and date columns typed, filled from ÜbergabeTabelle by
    ''' ErstelleExcelTabelle.
    ''' </summary>
    Dim ÜbergabeTabelleExcel As DataTable

#End Region
#Region "Form-Load, Form-Close"

    Private Sub frmIndexDaten_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' Error reports raised from this form are tagged with this library name.
            err.DllName = "hvwBeListenDruck"


            Me.ToolBar.Visible = False
            Me.setMenu(False)
            ' Adds a menu item wired to AuswahlHilfe, which opens the selection help of BeAuswahl.
            Me.addMenuBarItem("AuswahlHilfe", "Auswahlhilfe (F2)", "")
            Me.MenuBar.Items("AuswahlHilfe").DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
            AddHandler Me.MenuBar.Items("AuswahlHilfe").Click, AddressOf AuswahlHilfe
            ' MaData must be loaded before any row is formatted, since getIndexBezeichnung reads
            ' it.
            MandSelect()

            BeAuswahl.init(Info)
            ' The List & Label designer button is only shown for user number 0.
            If Info.UserNr = 0 Then
                Designer.Visible = True
            Else
                Designer.Visible = False
            End If
            ' Configures the query for normal tenants and disables every variant checkbox except
            ' chkAlleWS and chckHr, as if all variants were selected.
            SetAuswahlObjekt()
            CheckboxenEnablen(True)
            ' Prefills the date filter as MM.yyyy from the month status, e.g. March 2024 gives
            ' "03.2024"; the handlers later prepend "01." to parse it as the first day of that
            ' month.
            inpLetzteWsDatum.Text = Info.Monatsstatus.Month.ToString("D2") + "." + Info.Monatsstatus.Year.ToString("D4")
        Catch ex As Exception
            err.ProgrammName = "frmIndexDaten, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Left empty; both queries written in this form open and close their connection inside a Using
    ''' block.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles MyBase.VisibleChanged, MyBase.FormClosed
    End Sub

#End Region
#Region "Funktionen"
    Private Sub AuswahlHilfe()
        Try
            BeAuswahl.Auswahlhilfe()
        Catch ex As Exception
            err.ProgrammName = "frmIndexDaten, in AuswahlHilfe"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub MandSelect()
        Try
            'Record Selektieren
            MaData = funktionen.MandSelect(Info)
        Catch ex As Exception
            err.ProgrammName = "frmIndexDaten, in MandSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Recreates all three tables on every run so rows from an earlier click never carry over, then
    ''' fills them by the tenant or sub-tenant path. The list table keeps every value as
    ''' preformatted text, while the Excel table declares Obj, Be, Bn and PostenNr as Int32,
    ''' LtztÄnderung as DateTime and Tol and Limit as Decimal so the spreadsheet receives numbers.
    ''' </summary>
    Private Sub BuildTabelle()
        Try

            ÜbergabeTabelle = New DataTable
            ÜbergabeTabelle.TableName = "Tabelle"
            ÜbergabeTabelle.Columns.Add("Obj")
            ÜbergabeTabelle.Columns.Add("Be")
            ÜbergabeTabelle.Columns.Add("Bn")
            ÜbergabeTabelle.Columns.Add("Name")
            ÜbergabeTabelle.Columns.Add("MrgTypus")
            ÜbergabeTabelle.Columns.Add("IndexArt")
            ÜbergabeTabelle.Columns.Add("LtztIndex")
            ÜbergabeTabelle.Columns.Add("LtztÄnderung")
            ÜbergabeTabelle.Columns.Add("Tol")
            ÜbergabeTabelle.Columns.Add("Limit")
            ÜbergabeTabelle.Columns.Add("Mon")
            ÜbergabeTabelle.Columns.Add("ObjMonStatus")
            ÜbergabeTabelle.Columns.Add("PostenBez")
            ÜbergabeTabelle.Columns.Add("PostenNr")
            ÜbergabeTabelle.Columns.Add("ObjAnschr")

            ÜbergabeTabelleExcel = New DataTable("IndexDatenExcel")
            ÜbergabeTabelleExcel.Columns.Add(New DataColumn("Obj", Type.GetType("System.Int32")))
            ÜbergabeTabelleExcel.Columns.Add(New DataColumn("Be", Type.GetType("System.Int32")))
            ÜbergabeTabelleExcel.Columns.Add(New DataColumn("Bn", Type.GetType("System.Int32")))
            ÜbergabeTabelleExcel.Columns.Add("Name")
            ÜbergabeTabelleExcel.Columns.Add("MrgTypus")
            ÜbergabeTabelleExcel.Columns.Add("IndexArt")
            ÜbergabeTabelleExcel.Columns.Add("LtztIndex")
            ÜbergabeTabelleExcel.Columns.Add(New DataColumn("LtztÄnderung", Type.GetType("System.DateTime")))
            ÜbergabeTabelleExcel.Columns.Add(New DataColumn("Tol", Type.GetType("System.Decimal")))
            ÜbergabeTabelleExcel.Columns.Add(New DataColumn("Limit", Type.GetType("System.Decimal")))
            ÜbergabeTabelleExcel.Columns.Add("Mon")
            ÜbergabeTabelleExcel.Columns.Add("ObjMonStatus")
            ÜbergabeTabelleExcel.Columns.Add("PostenBez")
            ÜbergabeTabelleExcel.Columns.Add(New DataColumn("PostenNr", Type.GetType("System.Int32")))
            ÜbergabeTabelleExcel.Columns.Add("ObjAnschr")


            PDFÜbergabeTabelle = New DataTable
            PDFÜbergabeTabelle.TableName = ÜbergabeTabelle.TableName
            ' Clone copies the columns and the table name "Tabelle" but no rows; that name is the
            ' one ExportObjektToPDF binds under.
            PDFÜbergabeTabelle = ÜbergabeTabelle.Clone

            ' Both fill routines also create hvwPrinter and export the per-object PDFs, so
            ' building the table already produces files.
            If Not chkSubBns.Checked Then
                TabelleFüllen()
            Else
                TabelleFüllenSubBn()
            End If

        Catch ex As Exception
            err.ProgrammName = "frmIndexDaten, in BuildTabelle"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Fills ÜbergabeTabelle for normal tenants. Since BeData is sorted by object, a change of
    ''' BeWsObjNr marks the end of an object: the collected rows of the previous object go to
    ''' ExportObjektToPDF, then CheckObjekt and ObjektVoSelect load the new object's data once, and
    ''' all its following rows reuse it. A row is only listed if its posten has a positive
    ''' Vorschreibung at the object's status date.
    ''' </summary>
    Private Sub TabelleFüllen()
        Try
            Dim ZeileÜ As DataRow
            ' Counts processed rows starting at 1; it passes BeData.Rows.Count only when no row
            ' was skipped, which is when the last object is exported inside the loop.
            Dim Counter As Integer = 1
            Dim aktObj As Integer = 0
            Dim last_obj As Boolean = False
            ' Whether PDFs are also stored in the document management; passed on to hvwPrinter.
            Dim bInDoku As Boolean = funktionen.SaveToDokuVerw(Info)
            Dim VoDaten As DataTable

            InitializePrintDialog(bInDoku)

            ' Print flag of the current object, kept across its rows so CheckObjekt runs once per
            ' object.
            Dim bDruckenAktOjb As Boolean = True
            For Each beRow As DataRow In BeData.Rows

                Dim obja As Integer = CInt(beRow("BeWsObjNr"))

                ' The blocked-object list is created on first need and then reused for all rows.
                If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then
                    GlobaleProperties.HvwProperties.EinmaligErzeugen("", Info)
                End If

                ' Rows of blocked objects are skipped entirely: no progress step, no counter
                ' increment and no change of aktObj.
                If (Not GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing AndAlso GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte.Contains(obja)) Then

                Else
                    ' New object: aktObj still holds the previous object, whose rows are complete
                    ' in ÜbergabeTabelle, so they are exported before aktObj moves on; on the
                    ' first row aktObj is 0 and nothing is exported.
                    If aktObj <> CInt(beRow("BeWsObjNr")) Then
                        If aktObj > 0 Then
                            ExportObjektToPDF(aktObj, bInDoku)
                        End If
                        aktObj = CInt(beRow("BeWsObjNr"))
                        bDruckenAktOjb = CheckObjekt(CInt(beRow("BeWsObjNr")))
                        ' An object without an ObjDaten row with ObjMonÜbKz 0 is skipped; its
                        ' later rows fall into the empty branch below because bDruckenAktOjb stays
                        ' False.
                        If Not bDruckenAktOjb Then
                            Continue For
                        Else
                            VoDaten = ObjektVoSelect(aktObj)
                        End If
                    End If

                    If Not bDruckenAktOjb Then

                    Else

                        ' Shows object, unit and tenant as five-digit numbers, e.g. 42/7/3 becomes
                        ' 00042/00007/00003.
                        lblProgress.Text = "Verarbeite: " + Format(CInt(beRow("BeWsObjNr")), "00000") + "/" + Format(CInt(beRow("BeWsBeNr")), "00000") + "/" + Format(CInt(beRow("BnBnNr")), "00000")
                        ' Lets the form repaint during the loop; it also processes pending clicks.
                        Application.DoEvents()

                        ' Rows whose posten has no current positive amount are not listed, yet
                        ' they still count as processed below.
                        If Not VoDaten Is Nothing AndAlso PostenBetragUngleichNull(beRow, VoDaten) Then

                            ZeileÜ = ÜbergabeTabelle.NewRow
                            ' Zero-padded text, e.g. object 42 → "00042", unit 7 → "0007", tenant
                            ' 3 → "03".
                            ZeileÜ.Item("Obj") = Format(CInt(beRow("BeWsObjNr")), "00000")
                            ZeileÜ.Item("Be") = Format(CInt(beRow("BeWsBeNr")), "0000")
                            ZeileÜ.Item("Bn") = Format(CInt(beRow("BnBnNr")), "00")
                            If IsDBNull(beRow("ADRName")) Then
                                ZeileÜ.Item("Name") = "--------------"
                            Else
                                ZeileÜ.Item("Name") = beRow("ADRName")
                            End If

                            Dim mrgTypus As String = ""
                            ' Maps the variant code to its short label; code 6 leaves the cell
                            ' empty, and any code outside 0 to 9 keeps the empty string.
                            Select Case beRow("BeWsVariante")
                                Case Is = 0
                                    mrgTypus = "keine Werts"
                                Case Is = 1
                                    mrgTypus = "angemess.Mietzins"
                                Case Is = 2
                                    mrgTypus = "Kat-Mietz.angehoben"
                                Case Is = 3
                                    mrgTypus = "150% Kat-Mietzins"
                                Case Is = 4
                                    mrgTypus = "2/3 Kat-Mietzins"
                                Case Is = 5
                                    mrgTypus = "Kat-Mietz.(nicht angeh)"
                                Case Is = 6
                                    mrgTypus = Nothing
                                Case Is = 7
                                    mrgTypus = "Richtwert"
                                Case Is = 8
                                    mrgTypus = "Tol-Punkte"
                                Case Is = 9
                                    mrgTypus = "Wertsicherung m. Nachverr"
                            End Select
                            ZeileÜ.Item("MrgTypus") = mrgTypus
                            ' Resolved against MaData; see getIndexBezeichnung.
                            ZeileÜ.Item("IndexArt") = getIndexBezeichnung(CInt(beRow("BeWsIndexArt")))
                            ' One decimal place, e.g. 105.37 → "105.4".
                            ZeileÜ.Item("LtztIndex") = Format(CDbl(beRow("BeWsLtztIndex")), "#0.0")
                            ' A missing date and Date.MinValue are both shown as an empty cell.
                            If IsDBNull(beRow("BeWsLtztIndexDatum")) OrElse beRow("BeWsLtztIndexDatum") = Date.MinValue Then
                                ZeileÜ.Item("LtztÄnderung") = Nothing
                            Else
                                ZeileÜ.Item("LtztÄnderung") = Format(CDate(beRow("BeWsLtztIndexDatum")), "MM.yyyy")
                            End If
                            ZeileÜ.Item("Tol") = Format(CDbl(beRow("BeWsTlProz")), "#0.0")
                            ' A missing limit is shown as zero; amounts use the current culture's
                            ' grouping and two decimals, e.g. 1234.5 → "1,234.50" under an English
                            ' culture.
                            If IsDBNull(beRow("BeWsLimitBetr")) Then
                                ZeileÜ.Item("Limit") = Format(0.0, "#,##0.00")
                            Else
                                ZeileÜ.Item("Limit") = Format(CDbl(beRow("BeWsLimitBetr")), "#,##0.00")
                            End If
                            ZeileÜ.Item("Mon") = Format(CInt(beRow("BeWsPrfMon")), "00")
                            ' Both ObjMonStatus and ObjAnschr come from ObjData, which CheckObjekt
                            ' loaded when this object started.
                            ZeileÜ.Item("ObjMonStatus") = Format(getObjMonStatus(), "MM.yyyy")
                            If Not IsDBNull("") Then
                                ZeileÜ.Item("PostenBez") = beRow("PoKurzBezeich")
                            Else
                                ZeileÜ.Item("PostenBez") = ""
                            End If
                            ZeileÜ.Item("PostenNr") = beRow("BeWsPoNr")
                            ZeileÜ.Item("ObjAnschr") = getObjAnschrift()


                            ÜbergabeTabelle.Rows.Add(ZeileÜ)
                        End If
                        ' Advances once per processed row, including rows dropped by the amount
                        ' check.
                        progBar.PerformStep()
                        Counter += 1
                        ' Only true on the last row when every row was processed; the final object
                        ' is then exported here, and last_obj stops a second export after the
                        ' loop.
                        If Counter > BeData.Rows.Count Then
                            ExportObjektToPDF(aktObj, bInDoku)
                            last_obj = True
                        End If
                    End If
                End If
            Next

            ' Covers the case where some rows were skipped, so the last object has not been
            ' exported yet.
            If Not last_obj Then ExportObjektToPDF(aktObj, bInDoku)
            ' This export dialog instance belongs to this fill run only; DruckStarten_Click
            ' creates its own.
            hvwPrinter.Dispose()

        Catch ex As Exception
            err.ProgrammName = "frmIndexDaten, in TabelleFüllen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Loads all Vorschreibungen of one object, sorted by unit, posten and validity range, so
    ''' PostenBetragUngleichNull can filter them in memory per row. Returns Nothing after reporting
    ''' an error, which makes TabelleFüllen list no row of that object.
    ''' </summary>
    Private Function ObjektVoSelect(ByVal tmpObjNr As Integer) As DataTable
        Try
            Using tmphvwDBCon As New hvwDBCon.hvwDBConNET
                tmphvwDBCon.pfad = Info.HvDbPfadMand
                Return tmphvwDBCon.abfrageAusführen("SELECT * FROM Vorschreibungen  WHERE VoPoObjNr = " + CStr(tmpObjNr) + " ORDER BY VoPoObjNr, VoPoBeNr, VoPoNr, VoPoAbDatum, VoPoBisDatum")
            End Using
        Catch ex As Exception
            err.ProgrammName = "frmIndexDaten, in ObjektVoSelect"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns True only when ObjDaten has a row for the object with ObjMonÜbKz = 0. As a side
    ''' effect it replaces ObjData, which the later formatting reads, so it must run for an object
    ''' before that object's rows are built. Returns False after reporting an exception.
    ''' </summary>
    Private Function CheckObjekt(ByVal obj As Integer) As Boolean
        Try
            Using tmphvwDBCon As New hvwDBCon.hvwDBConNET
                tmphvwDBCon.pfad = Info.HvDbPfadMand
                ObjData = tmphvwDBCon.abfrageAusführen("SELECT ObjHvStatusDatum, ObjAnschrift  FROM ObjDaten WHERE ObjNummer = " + CStr(obj) + " AND ObjMonÜbKz = 0")

            End Using
            If (ObjData Is Nothing OrElse (ObjData.Rows.Count = 0)) Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            err.ProgrammName = "frmIndexDaten, in CheckObjekt"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Decides whether a Werts row is listed. It finds Vorschreibungen of the same unit and posten
    ''' whose validity range contains the object's status date, and takes the first match in the
    ''' sort order of ObjektVoSelect. Only a positive VoPoBetrag returns True; no match, zero, a
    ''' negative amount or an exception returns False.
    ''' </summary>
    Private Function PostenBetragUngleichNull(ByVal WsZeile As DataRow, ByVal voDaten As DataTable) As Boolean
        Try
            Dim ObjMonStatus As Date = getObjMonStatus()
            ' Date literals between # signs in a DataTable filter are read month first, so the
            ' date is built as M/d/yyyy, e.g. 31 March 2024 → "3/31/2024".
            Dim VoDatum As String = ObjMonStatus.Month & "/" & ObjMonStatus.Day & "/" & ObjMonStatus.Year

            Dim filter As String = "VoPoBeNr = " & WsZeile("BeWsBeNr") & " AND VoPoNr = " & WsZeile("BeWsPoNr") & " AND VoPoAbDatum <= #" & VoDatum & "# AND VoPoBisDatum >= #" & VoDatum & "#"

            Dim rows() As DataRow = voDaten.Select("VoPoBeNr = " & WsZeile("BeWsBeNr") & " AND VoPoNr = " & WsZeile("BeWsPoNr") & " AND VoPoAbDatum <= #" & VoDatum & "# AND VoPoBisDatum >= #" & VoDatum & "#")
            If rows.Length = 0 Then
                Return False
            End If

            Return rows(0).Item("VoPoBetrag") > 0
        Catch ex As Exception
            ' Errors here are shown in a message box rather than the standard error report.
            MsgBox(ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns the ObjHvStatusDatum of the object in ObjData, or Date.MinValue (from Nothing) when
    ''' ObjData has no row, which formats as "01.0001". ObjData must not be Nothing.
    ''' </summary>
    Private Function getObjMonStatus() As Date
        Dim result As Date = Nothing
        If ObjData.Rows.Count = 0 Then
            Return result
        End If
        result = ObjData.Rows(0)("ObjHvStatusDatum")

        Return result
    End Function
    ''' <summary>
    ''' Returns the object's address, or "---" when ObjData is empty or the address is null.
    ''' </summary>
    Private Function getObjAnschrift() As String
        Dim result As String = "---"
        If ObjData.Rows.Count = 0 Then
            Return result
        End If
        If Not IsDBNull(ObjData.Rows(0)("ObjAnschrift")) Then
            result = ObjData.Rows(0)("ObjAnschrift")
        End If
        Return result
    End Function
#End Region
#Region "Suche nach Bezeichnungen"
    ''' <summary>
    ''' Index names sit in consecutive mandant columns starting at MandIndBezKurz1, so IndexArt n
    ''' reads the column n-1 places after it; e.g. IndexArt 3 with MandIndBezKurz1 at ordinal 10
    ''' reads ordinal 12. This relies on that column order. An index that falls outside the columns
    ''' is reported and yields "".
    ''' </summary>
    Private Function getIndexBezeichnung(ByVal IndexArt As Integer) As String
        Try
            Dim result As String = ""
            Dim ColumnPos As Integer = MaData.Columns("MandIndBezKurz1").Ordinal
            result = MaData.Rows(0)(ColumnPos + IndexArt - 1)
            Return result
        Catch ex As Exception
            err.ProgrammName = "frmIndexDaten, in getIndexBezeichnung"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function
#End Region
#Region "Button-Klick Events"

    ''' <summary>
    ''' Variant codes stored in BeWsVariante; there is no member for 6, matching the fill routines
    ''' where 6 yields an empty label, and no checkbox selects it.
    ''' </summary>
    Public Enum WsVariante
        keineDefinition = 0                         '0
        angemessMz = 1                              '1
        katMzAngehoben = 2                          '2
        katMz150 = 3                                '3
        katMz2_3 = 4                                '4
        katMzNichtAngehoben = 5                     '5
        richtwert = 7
        tolPunkte = 8
        alteWsMitNachverr = 9
    End Enum

    ''' <summary>
    ''' Runs the same selection and table build as DruckStarten_Click, then opens the List &amp;
    ''' Label designer on the list template with the real data bound, so the layout can be edited.
    ''' </summary>
    Private Sub Designer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Designer.Click
        Try

            lblProgress.Text = "Beginne Verarbeitung..."

            ' Reconfiguring the query also resets ZusatzParameter, so the conditions below start
            ' from empty.
            If Not chkSubBns.Checked Then
                SetAuswahlObjekt()
            Else
                SetAuswahlObjektSubBn()
            End If

            ' Example: "03.2024" becomes "01.03.2024"; the concatenation turns the Date back into
            ' text, which is passed to DATEVALUE in the query.
            If chkLetzteWsDatum.Checked AndAlso IsDate("01." & inpLetzteWsDatum.Text) Then
                Dim BeWsLtztIndexDatum As Date = CDate("01." & inpLetzteWsDatum.Text)
                BeAuswahl.ZusatzParameter = " AND BeWsLtztIndexDatum <= DATEVALUE('" & BeWsLtztIndexDatum & "') "
            End If

            Dim wsVariant As Boolean = False

            ' Any ticked checkbox in the group counts, chkAlleWS included.
            For Each objControl As Control In grpWsVarianten.Controls
                If TypeOf objControl Is CheckBox = False Then Continue For
                If CType(objControl, CheckBox).Checked Then
                    wsVariant = True
                    Exit For
                End If
            Next

            ' With nothing ticked, the selection falls back to all variants; setting Checked also
            ' fires chkAlleWS_CheckedChanged, which disables the single boxes.
            If Not wsVariant And Not chkKeineDefinition.Checked Then
                chkAlleWS.Checked = True
            End If


            ' An explicit list is used when chkAlleWS is unticked or disabled. Ticking
            ' chkKeineDefinition disables chkAlleWS, so the list, which can then include code 0,
            ' is used. The "all" branch selects only codes above 0.
            If Not chkAlleWS.Checked Or Not chkAlleWS.Enabled Then
                BeAuswahl.ZusatzParameter += " AND "
                BeAuswahl.ZusatzParameter += ConcatenateWSVariantenLtCheckboxes()
            ElseIf chkAlleWS.Checked And chkAlleWS.Enabled Then
                'Objekt, BE, BN Sel
                BeAuswahl.ZusatzParameter = " AND BeWsVariante > 0 "
            End If

            ' BeAuswahl assembles SelectKlausel, its own selection, ZusatzParameter and
            ' OrderParamter; a result of Nothing stops the handler.
            BeData = BeAuswahl.getTable(Nothing, Nothing, Nothing)

            If BeData Is Nothing Then Exit Sub

            'ÜbergabeTabelle füllen
            BuildTabelle()


            progBar.Maximum = BeData.Rows.Count
            progBar.Value = 0

            ' An empty result is reported in a balloon tip, and nothing is designed.
            If ÜbergabeTabelle.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                Exit Sub
            End If


            ' Must follow BuildTabelle, which recreated the Excel table empty.
            ErstelleExcelTabelle()

            Info.ListLabel.Variables.Add("Listendatum", Format(Now, "dd.MM.yyyy"))
            Application.DoEvents()

            'Datenbinden
            Dim tmpDataSet As New DataSet
            ' A DataTable can belong to only one DataSet; this works because BuildTabelle created
            ' both tables anew for this click.
            tmpDataSet.Tables.Add(ÜbergabeTabelle)
            tmpDataSet.Tables.Add(ÜbergabeTabelleExcel)
            Info.ListLabel.SetDataBinding(tmpDataSet)
            Application.DoEvents()
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate + "\Templates\BnIndexdaten Liste.lst"
            Application.DoEvents()
            ' FileAlsoNew lets the designer open even when the template file does not exist yet.
            Info.ListLabel.AutoProjectType = LlProject.List Or LlProject.FileAlsoNew
            Application.DoEvents()

            'LL-Designer
            Try
                ' An ObjectDisposedException from the designer is swallowed, so closing it ends
                ' quietly.
                Info.ListLabel.Design()
            Catch exp As ObjectDisposedException
                'Exception abfangen
            End Try

        Catch ex As combit.ListLabel24.ListLabelException
            ' Only List & Label exceptions are caught here; other exceptions leave the handler.
            MessageBox.Show("Information: " & ex.Message & Chr(13) & Chr(10) & _
                            "This information was generated by a List & Label custom exception.", _
                            "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub
    ''' <summary>
    ''' Copies every list row into the typed Excel table; ImportRow matches columns by name and
    ''' stores the text values into the typed columns.
    ''' </summary>
    Private Sub ErstelleExcelTabelle()

        Try
            For Each row As DataRow In ÜbergabeTabelle.Rows
                ÜbergabeTabelleExcel.ImportRow(row)
            Next
        Catch ex As Exception
            err.ProgrammName = "frmIndexDaten, in ErstelleExcelTabelle"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Prints the list. It uses the same selection as Designer_Click, but with SubBe column names
    ''' in sub-tenant mode. The per-object PDF export runs during BuildTabelle, and at the end the
    ''' print dialog opens for the whole list with the Excel template.
    ''' </summary>
    Private Sub DruckStarten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DruckStarten.Click
        ' Stops silently when funktionen.ClientUpdateIstAlt reports the client as outdated against
        ' the server and database versions, checked with the list template.
        If funktionen.ClientUpdateIstAlt(Info.ProgrammVersionClient, Info.ProgrammVersionServer, Info.DBVersion, _
                                           Info.HvDbPfadTemplate + "\Templates\BnIndexdaten Liste.lst", False) Then
            Exit Sub
        End If

        ' Re-entry guard: the Application.DoEvents calls let a second click arrive while a run is
        ' still going.
        If inDruckVerarbeitung Then
            Exit Sub
        End If

        Try

            ' Set inside Try so the Finally block clears it on every exit below, including the
            ' early Exit Sub paths.
            inDruckVerarbeitung = True

            lblProgress.Text = "Beginne Verarbeitung..."

            If Not chkSubBns.Checked Then
                SetAuswahlObjekt()
            Else
                SetAuswahlObjektSubBn()
            End If

            If chkLetzteWsDatum.Checked AndAlso IsDate("01." & inpLetzteWsDatum.Text) Then
                Dim BeWsLtztIndexDatum As Date = CDate("01." & inpLetzteWsDatum.Text)
                ' Sub-tenant mode queries SubBeWertsDaten, so the condition needs the SubBe column
                ' name.
                If Not chkSubBns.Checked Then
                    BeAuswahl.ZusatzParameter = " AND BeWsLtztIndexDatum <= DATEVALUE('" & BeWsLtztIndexDatum & "') "
                Else
                    BeAuswahl.ZusatzParameter = " AND SubBeWsLtztIndexDatum <= DATEVALUE('" & BeWsLtztIndexDatum & "') "
                End If
            End If

            Dim wsVariant As Boolean = False

            For Each objControl As Control In grpWsVarianten.Controls
                If TypeOf objControl Is CheckBox = False Then Continue For
                If CType(objControl, CheckBox).Checked Then
                    wsVariant = True
                    Exit For
                End If
            Next

            If Not wsVariant And Not chkKeineDefinition.Checked Then
                chkAlleWS.Checked = True
            End If


            If Not chkAlleWS.Checked Or Not chkAlleWS.Enabled Then
                BeAuswahl.ZusatzParameter += " AND "
                BeAuswahl.ZusatzParameter += ConcatenateWSVariantenLtCheckboxes()
            ElseIf chkAlleWS.Checked And chkAlleWS.Enabled Then
                'Objekt, BE, BN Sel
                If Not chkSubBns.Checked Then
                    BeAuswahl.ZusatzParameter = " AND BeWsVariante > 0 "
                Else
                    BeAuswahl.ZusatzParameter = " AND SubBeWsVariante > 0 "
                End If
            End If


            BeData = BeAuswahl.getTable(Nothing, Nothing, Nothing)

            If BeData Is Nothing Then Exit Sub

            ' The maximum is the row count; the extra steps after filling stop at the maximum, and
            ' the bar is set full at the end.
            progBar.Maximum = BeData.Rows.Count
            progBar.Value = 0
            progBar.PerformStep()

            'ÜbergabeTabelle füllen
            BuildTabelle()

            If ÜbergabeTabelle.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                Exit Sub
            End If

            Info.ListLabel.Variables.Add("Listendatum", Format(Now, "dd.MM.yyyy"))
            Application.DoEvents()

            ErstelleExcelTabelle()

            'Datenbinden
            Dim tmpDataSet As New DataSet
            tmpDataSet.Tables.Add(ÜbergabeTabelle)
            tmpDataSet.Tables.Add(ÜbergabeTabelleExcel)
            Info.ListLabel.SetDataBinding(tmpDataSet)
            progBar.PerformStep()
            Application.DoEvents()
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate + "\Templates\BnIndexdaten Liste.lst"
            Application.DoEvents()

            progBar.PerformStep()
            Application.DoEvents()
            ' Printing uses AutoProjectFile directly without asking for a project file.
            Info.ListLabel.AutoShowSelectFile = False
            Application.DoEvents()

            'Standard:
            ' Editor anzeigen vor dem Druck: Nein
            Info.ListLabel.AutoDestination = LlPrintMode.Normal

            lblProgress.Text = "Druckerauswahl..."

            'Druckeroptionen anzeigen	True/False
            Info.ListLabel.AutoShowPrintOptions = False
            progBar.PerformStep()
            Application.DoEvents()

            'DRUCKSTART 
            lblProgress.Text = "Starte Druckvorgang..."
            ' A fresh dialog instance; the one used for the PDF export was disposed at the end of
            ' the fill routine.
            hvwPrinter = New quariRa.hvwPrintDialog()
            hvwPrinter.bNurSammelPDF = False
            hvwPrinter.intArt = 1
            ' Sub-tenant runs get "_SubBns" appended to the output text.
            hvwPrinter.DruckÜbergabeText = "Indexdaten-Liste" & IIf(chkSubBns.Checked, "_SubBns", "")
            ' First day of the current month, e.g. in March 2024 the string "01.3.2024".
            hvwPrinter.AuswertAbDatum = CDate("01." & Now.Month & "." & Now.Year)
            ' The print dialog is initialised with the Excel variant of the template, while the
            ' PDF export uses the list template.
            hvwPrinter.init(Info, "BnIndexdaten Liste Excel.lst", "0", "0", "1", "1", "1", "1")
            hvwPrinter.ShowDialog()
            hvwPrinter.Dispose()
            progBar.PerformStep()
            lblProgress.Text = "Verarbeitung erfolgreich durchgeführt!"
            progBar.Value = progBar.Maximum
        Catch ex As ListLabelException
            lblProgress.Text = "Verarbeitung vorzeitig abgebrochen..."
            err.ProgrammName = "frmIndexDaten, in Druck_Starten"
            err.VbStandardFehler(ex)
        Finally
            ' Always releases the re-entry guard.
            inDruckVerarbeitung = False
        End Try
    End Sub
    ''' <summary>
    ''' Builds the variant condition from the ticked checkboxes, e.g. chkAngMZ and chkRichtwert give
    ''' " (BeWsVariante = 1 OR BeWsVariante = 7)". Each value is appended with a trailing " OR ",
    ''' which is cut off before the closing bracket is added.
    ''' </summary>
    Private Function ConcatenateWSVariantenLtCheckboxes() As String
        Dim result As String = " ("
        Dim values As New List(Of Integer)
        If chkKeineDefinition.Checked Then
            values.Add(WsVariante.keineDefinition) '0
        End If
        If chkAngMZ.Checked Then
            values.Add(WsVariante.angemessMz) '1
        End If
        If chkKatMzAngehoben.Checked Then
            values.Add(WsVariante.katMzAngehoben) '2
        End If
        If chkKat150.Checked Then
            values.Add(WsVariante.katMz150) '3
        End If
        If chkKat23.Checked Then
            values.Add(WsVariante.katMz2_3) '4
        End If
        If chkKatMzNichtAngehoben.Checked Then
            values.Add(WsVariante.katMzNichtAngehoben) '5
        End If
        If chkRichtwert.Checked Then
            values.Add(WsVariante.richtwert) '7
        End If
        If chkTolPunkte.Checked Then
            values.Add(WsVariante.tolPunkte) '8
        End If
        If chkAlteWS.Checked Then
            values.Add(WsVariante.alteWsMitNachverr) '9
        End If

        For Each value As Integer In values
            result += "BeWsVariante = " + value.ToString + " OR "
        Next

        ' Removes the four characters of the last " OR ".
        result = result.Substring(0, result.Length - 4)

        result += ")"
        Return result
    End Function

    ''' <summary>
    ''' Exports one object's rows as a PDF. It clears PDFÜbergabeTabelle, copies in the rows of
    ''' ÜbergabeTabelle whose Obj matches, binds only that table as "Tabelle" and hands the object
    ''' number to hvwPrinter.DirectPDF. An object without listed rows produces no PDF. hvwPrinter
    ''' must have been set up by InitializePrintDialog.
    ''' </summary>
    Private Sub ExportObjektToPDF(ByVal ObjNr As Integer, ByVal bInDoku As Boolean)
        Try
            If Not IsNothing(PDFÜbergabeTabelle) Then PDFÜbergabeTabelle.Rows.Clear()
            Dim aktReihenDaten As DataRow() = ÜbergabeTabelle.Select("Obj = " & ObjNr, "")
            If aktReihenDaten.Length = 0 Then Exit Sub
            For ri As Integer = 0 To aktReihenDaten.Length - 1
                PDFÜbergabeTabelle.ImportRow(aktReihenDaten(ri))
            Next
            ' Clears the List & Label variables left from the previous export, so only the list
            ' date remains.
            Info.ListLabel.Variables.Clear()
            Info.ListLabel.Variables.Add("Listendatum", Format(Now, "dd.MM.yyyy"))

            If PDFÜbergabeTabelle.Rows.Count = 0 Then Exit Sub

            lblExportPdfProgress.Text = "Exportiere PDF für Objekt " & ObjNr.ToString("D5")
            Application.DoEvents()
            Info.ListLabel.SetDataBinding(PDFÜbergabeTabelle, "Tabelle")
            Application.DoEvents()
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate + "\Templates\BnIndexdaten Liste.lst"

            hvwPrinter.ObjNr = ObjNr
            ' The sub-tenant flag is passed on with the export.
            hvwPrinter.DirectPDF("", chkSubBns.Checked)
            lblExportPdfProgress.Text = "Exportiere PDF für Objekt "
            Application.DoEvents()
        Catch ex As Exception
            err.ProgrammName = "frmIndexDaten, in ExportObjektToPDF"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the dialog used for the PDF export without a template; ExportObjektToPDF sets
    ''' AutoProjectFile before each export. bInDokuSpeichern decides whether the PDFs are also
    ''' filed.
    ''' </summary>
    Private Sub InitializePrintDialog(ByVal bInDoku As Boolean)
        hvwPrinter = New quariRa.hvwPrintDialog()
        hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
        hvwPrinter.intArt = 1
        hvwPrinter.bInDokuSpeichern = bInDoku
    End Sub

#End Region

#Region "Reaktionen"

    Private Sub chkSubBns_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSubBns.CheckedChanged
        ' Tells BeAuswahl about the mode and swaps the query to the tenant or sub-tenant tables.
        BeAuswahl.SubBn = chkSubBns.Checked
        If Not chkSubBns.Checked Then
            SetAuswahlObjekt()
        Else
            SetAuswahlObjektSubBn()
        End If
    End Sub

    ''' <summary>
    ''' Query for normal tenants: Werts rows joined to the unit's current tenant (BeAktuellBnNr),
    ''' that tenant's address and the posten short name. SelectKlausel ends in WHERE for BeAuswahl
    ''' to complete.
    ''' </summary>
    Private Sub SetAuswahlObjekt()
        BeAuswahl.TabellenBezeichner = "BeWertsDaten"
        BeAuswahl.ObjBezeichner = "BeWsObjNr"
        BeAuswahl.BeBezeichner = "BeWsBeNr"
        BeAuswahl.SelectKlausel = "SELECT BeWertsDaten.BeWsObjNr, BeWertsDaten.BeWsBeNr, BestandnehmerDaten.BnBnNr, " & _
            "BeWertsDaten.BeWsPoNr, AdressStamm.ADRName, " & _
            " BeWertsDaten.BeWsVariante, BeWertsDaten.BeWsIndexArt, BeWertsDaten.BeWsLtztIndex, BeWertsDaten.BeWsLtztIndexDatum, " & _
            " BeWertsDaten.BeWsTlProz, BeWertsDaten.BeWsLimitBetr, BeWertsDaten.BeWsPrfMon, AllgPostenDaten.PoKurzBezeich " & _
            " FROM BestandseinheitsDaten INNER JOIN  ((BeWertsDaten INNER JOIN (BestandnehmerDaten INNER JOIN AdressStamm ON BestandnehmerDaten.AdrNr = AdressStamm.ADRNummer) " & _
            " ON (BeWertsDaten.BeWsBeNr = BestandnehmerDaten.BnBeNr) AND (BeWertsDaten.BeWsObjNr = BestandnehmerDaten.BnObjNr)) " & _
            " INNER JOIN AllgPostenDaten ON BeWertsDaten.BeWsPoNr = AllgPostenDaten.PoNr) " & _
            " ON (BestandseinheitsDaten.BeAktuellBnNr = BestandnehmerDaten.BnBnNr) AND (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) " & _
            " AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr) " & _
            " WHERE "

        ' Must run before the conditions the button handlers add, since it clears them.
        BeAuswahl.ZusatzParameter = ""

        ' Sorting by object first keeps each object's rows together, which the per-object PDF
        ' export depends on.
        BeAuswahl.OrderParamter = " ORDER BY BeWertsDaten.BeWsObjNr, BeWertsDaten.BeWsBeNr, BestandnehmerDaten.BnBnNr, BeWertsDaten.BeWsPoNr"
    End Sub
    ''' <summary>
    ''' Same query shape on the SubBe tables, joined to the unit's current sub-tenant via
    ''' BeAktuellSubBnNr.
    ''' </summary>
    Private Sub SetAuswahlObjektSubBn()
        BeAuswahl.TabellenBezeichner = "SubBeWertsDaten"
        BeAuswahl.ObjBezeichner = "SubBeWsObjNr"
        BeAuswahl.BeBezeichner = "SubBeWsBeNr"
        BeAuswahl.SelectKlausel = "SELECT SubBeWertsDaten.SubBeWsObjNr, SubBeWertsDaten.SubBeWsBeNr, SubBestandnehmerDaten.SubBnSubBnNr, " & _
            " SubBeWertsDaten.SubBeWsPoNr, AdressStamm.ADRName, " & _
            " SubBeWertsDaten.SubBeWsVariante, SubBeWertsDaten.SubBeWsIndexArt, SubBeWertsDaten.SubBeWsLtztIndex, SubBeWertsDaten.SubBeWsLtztIndexDatum, " & _
            " SubBeWertsDaten.SubBeWsTlProz, SubBeWertsDaten.SubBeWsLimitBetr, SubBeWertsDaten.SubBeWsPrfMon, AllgPostenDaten.PoKurzBezeich " & _
            " FROM BestandseinheitsDaten INNER JOIN  ((SubBeWertsDaten INNER JOIN (SubBestandnehmerDaten INNER JOIN AdressStamm ON SubBestandnehmerDaten.SubAdrNr = AdressStamm.ADRNummer) " & _
            " ON (SubBeWertsDaten.SubBeWsBeNr = SubBestandnehmerDaten.SubBnBeNr) AND (SubBeWertsDaten.SubBeWsObjNr = SubBestandnehmerDaten.SubBnObjNr)) " & _
            " INNER JOIN AllgPostenDaten ON SubBeWertsDaten.SubBeWsPoNr = AllgPostenDaten.PoNr) " & _
            " ON (BestandseinheitsDaten.BeAktuellSubBnNr = SubBestandnehmerDaten.SubBnSubBnNr) AND (BestandseinheitsDaten.BeBeNr = SubBestandnehmerDaten.SubBnBeNr) " & _
            " AND (BestandseinheitsDaten.BeObjNr = SubBestandnehmerDaten.SubBnObjNr) " & _
            " WHERE "

        BeAuswahl.ZusatzParameter = ""

        BeAuswahl.OrderParamter = " ORDER BY SubBeWertsDaten.SubBeWsObjNr, SubBeWertsDaten.SubBeWsBeNr, SubBestandnehmerDaten.SubBnSubBnNr, SubBeWertsDaten.SubBeWsPoNr"
    End Sub
    ''' <summary>
    ''' Sub-tenant version of TabelleFüllen. Here CheckObjekt runs for every row, refreshing ObjData
    ''' each time, and there is no Vorschreibung amount check, so every row of a printable,
    ''' unblocked object is listed. Rows of non-printable objects do not change aktObj and are not
    ''' counted.
    ''' </summary>
    Private Sub TabelleFüllenSubBn()
        Try
            Dim ZeileÜ As DataRow
            Dim Counter As Integer = 1
            Dim aktObj As Integer = 0
            Dim last_obj As Boolean = False
            Dim bInDoku As Boolean = funktionen.SaveToDokuVerw(Info)

            InitializePrintDialog(bInDoku)

            For Each beRow As DataRow In BeData.Rows

                Dim obja As Integer = CInt(beRow("SubBeWsObjNr"))

                If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then
                    GlobaleProperties.HvwProperties.EinmaligErzeugen("", Info)
                End If

                If (Not GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing AndAlso GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte.Contains(obja)) Then
                Else
                    If CheckObjekt(CInt(beRow("SubBeWsObjNr"))) Then
                        If aktObj <> CInt(beRow("SubBeWsObjNr")) Then
                            If aktObj > 0 Then
                                ExportObjektToPDF(aktObj, bInDoku)
                            End If
                            aktObj = CInt(beRow("SubBeWsObjNr"))
                        End If
                        ' Shows the running count against the total, e.g. "Verarbeite Datensatz 5
                        ' / 120"; the count only advances for listed rows.
                        lblProgress.Text = "Verarbeite Datensatz " & Counter & " / " & BeData.Rows.Count
                        Application.DoEvents()

                        ZeileÜ = ÜbergabeTabelle.NewRow
                        ZeileÜ.Item("Obj") = Format(CInt(beRow("SubBeWsObjNr")), "00000")
                        ZeileÜ.Item("Be") = Format(CInt(beRow("SubBeWsBeNr")), "0000")
                        ZeileÜ.Item("Bn") = Format(CInt(beRow("SubBnSubBnNr")), "00")
                        If IsDBNull(beRow("ADRName")) Then
                            ZeileÜ.Item("Name") = "--------------"
                        Else
                            ZeileÜ.Item("Name") = beRow("ADRName")
                        End If

                        Dim mrgTypus As String = ""
                        Select Case beRow("SubBeWsVariante")
                            Case Is = 0
                                mrgTypus = "keine Werts"
                            Case Is = 1
                                mrgTypus = "angemess.Mietzins"
                            Case Is = 2
                                mrgTypus = "Kat-Mietz.angehoben"
                            Case Is = 3
                                mrgTypus = "150% Kat-Mietzins"
                            Case Is = 4
                                mrgTypus = "2/3 Kat-Mietzins"
                            Case Is = 5
                                mrgTypus = "Kat-Mietz.(nicht angeh)"
                            Case Is = 6
                                mrgTypus = Nothing
                            Case Is = 7
                                mrgTypus = "Richtwert"
                            Case Is = 8
                                mrgTypus = "Tol-Punkte"
                            Case Is = 9
                                mrgTypus = "Wertsicherung m. Nachverr"
                        End Select
                        ZeileÜ.Item("MrgTypus") = mrgTypus
                        ZeileÜ.Item("IndexArt") = getIndexBezeichnung(CInt(beRow("SubBeWsIndexArt")))
                        ZeileÜ.Item("LtztIndex") = Format(CDbl(beRow("SubBeWsLtztIndex")), "#0.0")
                        If IsDBNull(beRow("SubBeWsLtztIndexDatum")) OrElse beRow("SubBeWsLtztIndexDatum") = Date.MinValue Then
                            ZeileÜ.Item("LtztÄnderung") = Nothing
                        Else
                            ZeileÜ.Item("LtztÄnderung") = Format(CDate(beRow("SubBeWsLtztIndexDatum")), "MM.yyyy")
                        End If
                        ZeileÜ.Item("Tol") = Format(CDbl(beRow("SubBeWsTlProz")), "#0.0")
                        If IsDBNull(beRow("SubBeWsLimitBetr")) Then
                            ZeileÜ.Item("Limit") = Format(0.0, "#,##0.00")
                        Else
                            ZeileÜ.Item("Limit") = Format(CDbl(beRow("SubBeWsLimitBetr")), "#,##0.00")
                        End If
                        ZeileÜ.Item("Mon") = Format(CInt(beRow("SubBeWsPrfMon")), "00")
                        ZeileÜ.Item("ObjMonStatus") = Format(getObjMonStatus(), "MM.yyyy")
                        If Not IsDBNull("") Then
                            ZeileÜ.Item("PostenBez") = beRow("PoKurzBezeich")
                        Else
                            ZeileÜ.Item("PostenBez") = ""
                        End If
                        ZeileÜ.Item("PostenNr") = beRow("SubBeWsPoNr")
                        ZeileÜ.Item("ObjAnschr") = getObjAnschrift()


                        ÜbergabeTabelle.Rows.Add(ZeileÜ)
                        progBar.PerformStep()
                        Counter += 1
                        ' Same end rule as in TabelleFüllen: reached only when no row was skipped.
                        If Counter > BeData.Rows.Count Then
                            ExportObjektToPDF(aktObj, bInDoku)
                            last_obj = True
                        End If
                    End If
                End If
            Next

            If Not last_obj Then ExportObjektToPDF(aktObj, bInDoku)
            hvwPrinter.Dispose()

        Catch ex As Exception
            err.ProgrammName = "frmIndexDaten, in TabelleFüllenSubBn"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Ticking "all" disables the single variant boxes; unticking it enables them.
    ''' </summary>
    Private Sub chkAlleWS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAlleWS.CheckedChanged
        CheckboxenEnablen(chkAlleWS.Checked)
    End Sub

    ''' <summary>
    ''' Sets Enabled on every control in the group except chckHr and chkAlleWS, so this path never
    ''' locks chkAlleWS itself.
    ''' </summary>
    Private Sub CheckboxenEnablen(ByVal sindAlleWsChecked As Boolean)
        For Each objControl As Control In grpWsVarianten.Controls
            If objControl.Name = chckHr.Name Then Continue For
            If objControl.Name = chkAlleWS.Name Then Continue For

            objControl.Enabled = Not sindAlleWsChecked
        Next
    End Sub

    ''' <summary>
    ''' The date field is only editable while the date filter is ticked.
    ''' </summary>
    Private Sub chkLetzteWsDatum_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLetzteWsDatum.CheckedChanged
        inpLetzteWsDatum.Enabled = chkLetzteWsDatum.Checked
    End Sub

    ''' <summary>
    ''' When the last ticked single variant is unticked, this ticks chkAlleWS again. Every control
    ''' in the group is cast to CheckBox. chkKeineDefinition counts as a ticked box in this check,
    ''' although changes to it are not routed here.
    ''' </summary>
    Private Sub CheckIfNoCheckboxIsChecked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAlteWS.CheckedChanged, chkTolPunkte.CheckedChanged, _
        chkRichtwert.CheckedChanged, chkKatMzNichtAngehoben.CheckedChanged, chkKat23.CheckedChanged, chkKat150.CheckedChanged, _
        chkKatMzAngehoben.CheckedChanged, chkAngMZ.CheckedChanged
        For Each objControl As CheckBox In grpWsVarianten.Controls
            If objControl.Name = chckHr.Name Then Continue For
            If objControl.Name = chkAlleWS.Name Then Continue For

            If objControl.Checked Then Exit Sub
        Next

        ' Fires chkAlleWS_CheckedChanged, which disables the single boxes again.
        chkAlleWS.Checked = True
    End Sub

    ''' <summary>
    ''' With chkKeineDefinition unticked and chkAlleWS ticked, every control except chkAlleWS is
    ''' disabled, matching CheckboxenEnablen. With both unticked, all controls are enabled. Ticking
    ''' it disables chkAlleWS, which makes the button handlers use the explicit variant list.
    ''' </summary>
    Private Sub chkKeineDefinition_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkKeineDefinition.CheckedChanged
        For Each objControl As Control In grpWsVarianten.Controls
            If Not chkKeineDefinition.Checked AndAlso chkAlleWS.Checked AndAlso (Not objControl.Name = chkAlleWS.Name) Then
                objControl.Enabled = False
            Else
                objControl.Enabled = Not chkKeineDefinition.Checked
            End If
        Next
    End Sub

#End Region

End Class
