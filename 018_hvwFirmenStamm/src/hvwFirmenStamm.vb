' Edits three tables of the general database in one tabbed form: a single company address row,
' dated Kat rate rows and dated Richtwert rows, plus a document folder path kept in the current
' user's registry. On load, three hvwDBConNET objects are pointed at the same database path, each
' table is queried into a DataTable, and the text boxes of each group are bound to the columns
' named by the control name minus its first three characters. Every bound box saves on Leave by
' ending the current edit and calling update on its connection. The date boxes are unbound and are
' refilled by hand whenever the position changes. Toolbar buttons 0, 4 and 5 are rewired to the
' Kat or Richtwert handlers when their tab is selected, and button 1 deletes according to the
' active tab. Derived values (Kat at 150 % and two thirds, Richtwert change in percent against the
' previous date) are computed when a box loses focus.
Option Explicit On

Imports quariRa.hvwStandardForm
Imports hvwDBCon
Imports System.IO
Imports hvwZwInfo
Imports RegReader
Imports InputFeld
Imports InputFeld.InputField

Public Class hvwFirmenStamm

    ''' <summary>
    ''' Each table has its own connection object, and SetDbConnections points all three at
    ''' Info.HvDbPfadAllg. Saving goes through update on the connection that ran that table's query.
    ''' </summary>
    Private FIConn As New hvwDBConNET
    ''' <summary>
    ''' FI_Data starts as an empty table, but LadeBindeFirmenDaten replaces it with the query
    ''' result. KAT_Data and Richtw_Data exist only after their load methods have run.
    ''' </summary>
    Private FI_Data As New DataTable

    Private KATConn As New hvwDBConNET
    Private KAT_Data As DataTable

    Private RichtwConn As New hvwDBConNET
    Private Richtw_Data As DataTable

    Private regRead As New RegReader.RegReader
    Private hvwdocPfad As String
    ''' <summary>
    ''' This registry value is read and written by GetHvwDokPfad and SetHvwDokPfad, and
    ''' inpHVWDOKPfad shows its current content.
    ''' </summary>
    Private Const regPfad As String = "HKCU\Software\VB and VBA Program Settings\hvwin10\HvDbDriveBuchstPfadName\HVWDokPath"

    ''' <summary>
    ''' Runs on both VisibleChanged and FormClosed and closes all three connections. Any exception
    ''' goes to the shared error reporter instead of propagating.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles MyBase.VisibleChanged, MyBase.FormClosed
        Try
            FIConn.schließen()
            KATConn.schließen()
            RichtwConn.schließen()
        Catch ex As Exception
            err.ProgrammName = "hvwFirmenStamm, in Form_Disposed"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the base initialisation first, then sets the DLL name that err uses in every later
    ''' error report of this form.
    ''' </summary>
    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Try
            MyBase.init(nf)
            err.DllName = "hvwFirmenStamm"
        Catch ex As Exception
            err.ProgrammName = "hvwFirmenStamm, in init"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub hvwFirmenStamm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The rights level comes from the shared info object. Read-only access switches the
            ' form to read-only via funktionen.nurLesen further down.
            userRechteAufsForm = Info.Zugriffsrecht.FirmenStamm
            SetToolstrip("0,1,2,3,4,5,6,7,8,9,10,11,", "8,9,")
            ' The delete handler is attached once here and never removed. LöscheDs decides per tab
            ' what to delete, so only buttons 0, 4 and 5 are rewired when the tab changes.
            AddHandler ToolBar.Items(1).Click, AddressOf LöscheDs
            ' The connections must be open before LadeDaten runs its queries. The document path is
            ' read last.
            SetDbConnections()
            LadeDaten()
            If Info.Zugriffsrecht.FirmenStamm = Zugriffsrechte.Berechtigung.Lesezugriff Then funktionen.nurLesen(Me)
            GetHvwDokPfad()
        Catch ex As Exception
            err.ProgrammName = "hvwFirmenStamm, in Form_Load"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Tab 0 holds the company data, tab 1 the Kat rows and tab 2 the Richtwert rows. This event is
    ''' the only caller of the two wiring methods, so buttons 0, 4 and 5 get handlers only after tab
    ''' 1 or 2 has been selected at least once.
    ''' </summary>
    Private Overloads Sub tabStammdaten_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tabStammdaten.SelectedIndexChanged
        If tabStammdaten.SelectedIndex = 0 Then
            SetToolstrip("0,1,2,3,4,5,6,7,10,11,", "8,9,")
        Else
            SetToolstrip("1,2,3,6,7,10,11,", "8,9,")
            If tabStammdaten.SelectedIndex = 1 Then
                ErstelleKatSatzMenüsteuerung()

                ' Delete is enabled only if the current Kat row passes SindAlleKatSatzWerteNull.
                ' On tab 0 the enabled state is not recomputed here.
                ToolBar.Items(1).Enabled = SindAlleKatSatzWerteNull()
            End If

            If tabStammdaten.SelectedIndex = 2 Then
                ErstelleRichtwertMenüSteuerung()

                ToolBar.Items(1).Enabled = SindAlleRichtwWerteNull()
            End If
        End If
    End Sub

    Private Sub ErstelleRichtwertMenüSteuerung()
        ' The handlers of both tabs are removed before this tab's handlers are added.
        ' RemoveHandler on a handler that is not attached does nothing, so switching tabs
        ' repeatedly does not stack Richtwert handlers.
        RemoveHandler ToolBar.Items(0).Click, AddressOf KatNeu
        RemoveHandler ToolBar.Items(4).Click, AddressOf KatPrev
        RemoveHandler ToolBar.Items(5).Click, AddressOf KatNext
        RemoveHandler ToolBar.Items(0).Click, AddressOf RichtwNeu
        RemoveHandler ToolBar.Items(4).Click, AddressOf RichtPrev
        RemoveHandler ToolBar.Items(5).Click, AddressOf RichtNext

        AddHandler ToolBar.Items(0).Click, AddressOf RichtwNeu
        AddHandler ToolBar.Items(4).Click, AddressOf RichtPrev
        AddHandler ToolBar.Items(5).Click, AddressOf RichtNext
    End Sub

    ''' <summary>
    ''' Mirrors ErstelleRichtwertMenüSteuerung: both handler sets are removed first, so each Kat
    ''' handler is attached to its button exactly once however often the tabs change.
    ''' </summary>
    Private Sub ErstelleKatSatzMenüsteuerung()
        RemoveHandler ToolBar.Items(0).Click, AddressOf RichtwNeu
        RemoveHandler ToolBar.Items(4).Click, AddressOf RichtPrev
        RemoveHandler ToolBar.Items(5).Click, AddressOf RichtNext
        RemoveHandler ToolBar.Items(0).Click, AddressOf KatNeu
        RemoveHandler ToolBar.Items(4).Click, AddressOf KatPrev
        RemoveHandler ToolBar.Items(5).Click, AddressOf KatNext

        AddHandler ToolBar.Items(0).Click, AddressOf KatNeu
        AddHandler ToolBar.Items(4).Click, AddressOf KatPrev
        AddHandler ToolBar.Items(5).Click, AddressOf KatNext
    End Sub

    Private Sub GetHvwDokPfad()
        Try
            ' An empty registry value falls back to a folder derived from the application start
            ' path.
            hvwdocPfad = regRead.RegRead(regPfad)
            If hvwdocPfad = "" Then
                ' Cuts the last seven characters off the start path and appends HVWDOK:
                ' "D:\HV\PROGRAM" (13 characters) becomes "D:\HV\" and then "D:\HV\HVWDOK". A
                ' start path shorter than seven characters throws and is reported through err. The
                ' derived value is written back so the next read finds it.
                hvwdocPfad = Application.StartupPath.Substring(0, Application.StartupPath.Length - 7) + "HVWDOK"
                regRead.RegWrite(regPfad, hvwdocPfad, "REG_SZ")
            End If
            inpHVWDOKPfad.Text = hvwdocPfad
        Catch ex As Exception
            err.ProgrammName = "hvwFirmenStamm, in GetHvwDokPfad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub inpHVWDOKPfad_Leave(sender As Object, e As EventArgs) Handles inpHVWDOKPfad.Leave
        ' Only an existing folder is stored. Otherwise the box is reset by reading the registry
        ' again, which discards the typed text.
        If Not Directory.Exists(inpHVWDOKPfad.Text) Then
            MsgBox("Ordner muss ein gültiger Pfad sein.", MsgBoxStyle.Exclamation, "Falscher Pfad")
            GetHvwDokPfad()
        Else
            SetHvwDokPfad()
        End If
    End Sub

    Private Sub SetHvwDokPfad()
        Try
            hvwdocPfad = inpHVWDOKPfad.Text
            ' Empty text is not written, so the registry keeps its previous value.
            If hvwdocPfad <> "" Then regRead.RegWrite(regPfad, hvwdocPfad, "REG_SZ")
        Catch ex As Exception
            err.ProgrammName = "hvwFirmenStamm, in SetHvwDokPfad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub LadeDaten()
        LadeBindeFirmenDaten()
        LadeBindeKatSätze()
        LadeBindeRichtwerte()
    End Sub

    Private Sub LadeBindeFirmenDaten()
        Try
            ' An empty table gets one row with FiKey 1, saved at once, so the bound boxes always
            ' have a row to show and edit.
            FI_Data = FIConn.abfrageAusführen("SELECT * FROM AllgFirmenDaten")
            If FI_Data.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Leerer Datenbestand", "Der Firmendatenbestand ist komplett leer.", ToolTipIcon.Info)
                AddFirmenSatz()
            End If
            SetDataBindingFirmenDaten()
        Catch ex As Exception
            err.ProgrammName = "hvwFirmenStamm, in FiSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub LadeBindeKatSätze()
        Try
            ' ORDER BY KatDatum makes row order equal date order, which the previous/next
            ' navigation relies on.
            KAT_Data = KATConn.abfrageAusführen("SELECT * FROM KatSaetze ORDER BY KatDatum")
            ' An empty table gets a row dated today, so the position lookups below always find at
            ' least one row.
            If KAT_Data.Rows.Count = 0 Then AddKatSatz(Format(Now, "dd.MM.yyyy"))
            ' Starts on the last row, which is the latest date.
            BindingContext(KAT_Data).Position = KAT_Data.Rows.Count - 1
            SetDataBindingForKatSätze()

            ' inpKatDatum is left out of the binding and set here by hand, so every position
            ' change must refresh it, as the navigation and delete methods do.
            inpKatDatum.Text = KAT_Data.Rows(BindingContext(KAT_Data).Position).Item("KatDatum")
        Catch ex As Exception
            err.ProgrammName = "hvwFirmenStamm, in KatSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub LadeBindeRichtwerte()
        Try
            ' Date order matters here too: BerechneRichtwertProzent treats the row before the
            ' current position as the previous date.
            Richtw_Data = RichtwConn.abfrageAusführen("SELECT * FROM Richtwerte ORDER BY RichtwDatum")
            If Richtw_Data.Rows.Count = 0 Then AddRichtwert(Format(Now, "dd.MM.yyyy"))
            BindingContext(Richtw_Data).Position = Richtw_Data.Rows.Count - 1
            SetDataBindingForRichtwerte()

            inpRichtwDatum.Text = Richtw_Data.Rows(BindingContext(Richtw_Data).Position).Item("RichtwDatum")
        Catch ex As Exception
            err.ProgrammName = "hvwFirmenStamm, in RichtwSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub SetDbConnections()
        FIConn.pfad = Info.HvDbPfadAllg
        KATConn.pfad = Info.HvDbPfadAllg
        RichtwConn.pfad = Info.HvDbPfadAllg
        FIConn.verbinden()
        RichtwConn.verbinden()
        KATConn.verbinden()
    End Sub

    Private Sub SetDataBindingFirmenDaten()
        Try
            ' Each TextBox in the group binds its Text to the column named by the control name
            ' minus its first three characters, so a box named "inp" plus a column name binds that
            ' column. A remainder that is no column of FI_Data makes Add throw, and the Catch ends
            ' the loop.
            For Each DatenBox As Control In grpFirmenAnschrift.Controls
                If TypeOf DatenBox Is TextBox Then
                    ' Clearing first lets this method run again on a reloaded table without a
                    ' second binding on the same Text property.
                    DatenBox.DataBindings.Clear()
                    DatenBox.DataBindings.Add("Text", FI_Data, DatenBox.Name.Substring(3))

                    AddHandler DatenBox.Leave, AddressOf SaveFirmenDaten
                End If
            Next
        Catch ex As Exception
            err.ProgrammName = "hvwFirmenStamm, in SetDataBindingFirmenDaten"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub SetDataBindingForKatSätze()
        Try
            For Each DatenBox As Control In grpKatSätze.Controls
                If TypeOf DatenBox Is TextBox Then
                    ' The date box stays unbound because the user types a month into it to find or
                    ' create rows (see inpKatDatum_Leave).
                    If DatenBox.Name = inpKatDatum.Name Then
                        Continue For
                    End If

                    DatenBox.DataBindings.Clear()
                    DatenBox.DataBindings.Add("Text", KAT_Data, DatenBox.Name.Substring(3))

                    AddHandler DatenBox.Leave, AddressOf SaveKatSatzDaten
                End If
            Next
        Catch ex As Exception
            err.ProgrammName = "hvwFirmenStamm, in SetDataBindingForKatSätze"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub SetDataBindingForRichtwerte()
        Try
            For Each DatenBox As Control In grpRichtwerte.Controls
                If TypeOf DatenBox Is TextBox Then
                    If DatenBox.Name = inpRichtwDatum.Name Then
                        Continue For
                    End If

                    DatenBox.DataBindings.Clear()
                    DatenBox.DataBindings.Add("Text", Richtw_Data, DatenBox.Name.Substring(3))

                    AddHandler DatenBox.Leave, AddressOf SaveRichtwertDaten
                End If
            Next
        Catch ex As Exception
            err.ProgrammName = "hvwFirmenStamm, in SetDataBindingForRichtwerte"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub SaveFirmenDaten()
        Try
            ' EndCurrentEdit commits the pending edit of the bound boxes into the DataTable.
            ' Without it, update would not see the value typed last.
            BindingContext(FI_Data).EndCurrentEdit()
            FIConn.update()
        Catch ex As Exception
            err.ProgrammName = "hvwFirmenStamm, in SaveFirmenDaten"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub AddFirmenSatz()
        Try
            Dim neueFiZeile As DataRow = FI_Data.NewRow

            ' The single company row is created with key 1; the other columns keep the table's
            ' defaults.
            neueFiZeile("FiKey") = 1

            FI_Data.Rows.Add(neueFiZeile)
            SaveFirmenDaten()
        Catch ex As Exception
            err.ProgrammName = "hvwFirmenStamm, in AddFirmenSatz"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub SaveKatSatzDaten()
        Try
            BindingContext(KAT_Data).EndCurrentEdit()
            KATConn.update()

            ' A save can change whether the current row is all zero, so the delete button state is
            ' recomputed after every save.
            ToolBar.Items(1).Enabled = SindAlleKatSatzWerteNull()
        Catch ex As Exception
            err.ProgrammName = "hvwFirmenStamm, in SaveKatSatzDaten"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub KatNeu(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Dates on or before 31.12.1899 count as no choice. This also covers the default Date
            ' that LegeNeuesDatumAn returns after an exception.
            Dim newKatDate As Date = LegeNeuesDatumAn()

            If newKatDate <= CDate("31.12.1899") Then Exit Sub

            ' The duplicate check compares full DateTime values, so the same day with a different
            ' time part does not count as a duplicate.
            Dim katRows = KAT_Data.AsEnumerable().Where(Function(row) row.Field(Of DateTime)("KatDatum") = newKatDate)

            If katRows.Count > 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Hinweis", "Es besteht bereits ein Kat-Satz für dieses Datum.", ToolTipIcon.Info)
                Exit Sub
            End If

            AddKatSatz(newKatDate)
            ' Reloading re-queries the table so the new row sits in date order. The position moves
            ' to the last row, which is the new one only if its date is the latest.
            LadeBindeKatSätze()

            ToolBar.Items(1).Enabled = SindAlleKatSatzWerteNull()
        Catch ex As Exception
            err.ProgrammName = "hvwFirmenStamm, in KatNeu"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub AddKatSatz(ByVal neuesKatSatzDatum As DateTime)
        Try
            Dim neueKatZeile As DataRow = KAT_Data.NewRow

            ' Starts at column 1 and sets every later column to 0, so a fresh row counts as
            ' all-zero in SindAlleKatSatzWerteNull and can be deleted unless it is the only row.
            ' Column 0 is left unset.
            For spalteIndex As Integer = 1 To KAT_Data.Columns.Count - 1
                neueKatZeile(spalteIndex) = 0
            Next

            With neueKatZeile
                .Item("KatDatum") = neuesKatSatzDatum
            End With

            KAT_Data.Rows.Add(neueKatZeile)
            SaveKatSatzDaten()
        Catch ex As Exception
            err.ProgrammName = "hvwFirmenStamm, in AddKatSatz"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Function LegeNeuesDatumAn() As DateTime
        Dim neuerFrm As New frmNeu

        Try
            ' The dialog is prepared for the Kat or the Richtwert case by comparing the selected
            ' index with each page's TabIndex.
            If tabStammdaten.SelectedIndex = tabKATSatz.TabIndex Then neuerFrm.initKat(Info.ScaleFaktor)
            If tabStammdaten.SelectedIndex = tabRichtwert.TabIndex Then neuerFrm.initRichtw(Info.ScaleFaktor)

            neuerFrm.ShowDialog()

            ' After an exception the Catch falls through and the function returns the default
            ' Date, which callers reject with the 1899 check. Finally disposes the dialog on both
            ' paths.
            Return neuerFrm._neuesDatum
        Catch ex As Exception
            err.ProgrammName = "hvwFirmenStamm, in GetNeuesKatSatzDatum"
            err.VbStandardFehler(ex)
        Finally
            neuerFrm.Dispose()
        End Try
    End Function

    Private Sub RichtwNeu(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim neuesRichtwDatum As Date = LegeNeuesDatumAn()
            If neuesRichtwDatum <= CDate("31.12.1899") Then Exit Sub

            Dim richtwRows = Richtw_Data.AsEnumerable().Where(Function(row) row.Field(Of DateTime)("RichtwDatum") = neuesRichtwDatum)

            If richtwRows.Count > 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Hinweis", "Es besteht bereits ein Richtwert für dieses Datum.", ToolTipIcon.Info)
                Exit Sub
            End If

            AddRichtwert(neuesRichtwDatum)
            LadeBindeRichtwerte()

            ToolBar.Items(1).Enabled = SindAlleRichtwWerteNull()
        Catch ex As Exception
            err.ProgrammName = "hvwFirmenStamm, in RichtwNeu"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub AddRichtwert(ByVal neuesRichtwertDatum As DateTime)
        Try
            Dim neueRichtwZeile As DataRow = Richtw_Data.NewRow

            ' Zeroes every column from index 1 for the same reason as AddKatSatz, so a new
            ' Richtwert row starts out deletable.
            For spalte As Integer = 1 To Richtw_Data.Columns.Count - 1
                neueRichtwZeile(spalte) = 0
            Next

            With neueRichtwZeile
                .Item("RichtwDatum") = neuesRichtwertDatum
            End With

            Richtw_Data.Rows.Add(neueRichtwZeile)
            SaveRichtwertDaten()
        Catch ex As Exception
            err.ProgrammName = "hvwFirmenStamm, in AddRichtwert"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub SaveRichtwertDaten()
        Try
            BindingContext(Richtw_Data).EndCurrentEdit()
            RichtwConn.update()

            ToolBar.Items(1).Enabled = SindAlleRichtwWerteNull()
        Catch ex As Exception
            err.ProgrammName = "hvwFirmenStamm, in SaveRichtwertDaten"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub LöscheRichtw()
        Try
            ' Only an explicit No aborts the deletion.
            If MsgBox("Wollen Sie diesen Richtwert endgültig löschen?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Richtwert-Datum löschen?") = MsgBoxResult.No Then Exit Sub

            ' Delete marks the row at the current binding position. SaveRichtwertDaten then
            ' commits the change and writes it through RichtwConn.
            Richtw_Data.Rows(BindingContext(Richtw_Data).Position).Delete()
            SaveRichtwertDaten()

            ToolBar.Items(1).Enabled = SindAlleRichtwWerteNull()

            ' The date box is refreshed only while rows remain.
            If Richtw_Data.Rows.Count > 0 Then
                inpRichtwDatum.Text = Richtw_Data.Rows(BindingContext(Richtw_Data).Position).Item("RichtwDatum")
            End If
        Catch ex As Exception
            err.ProgrammName = "hvwFirmenStamm, in LöscheRichtw"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub LöscheDs()
        ' Toolbar button 1 calls this on every tab; on tab 0 it does nothing.
        If tabStammdaten.SelectedIndex = 1 Then
            LöscheKatSatz()
        ElseIf tabStammdaten.SelectedIndex = 2 Then
            LöscheRichtw()
        End If
    End Sub

    Private Sub LöscheKatSatz()
        Try
            If MsgBox("Wollen Sie diesen Kat-Satz endgültig löschen?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Kat-Satz löschen?") = MsgBoxResult.No Then Exit Sub

            KAT_Data.Rows(BindingContext(KAT_Data).Position).Delete()
            SaveKatSatzDaten()

            ToolBar.Items(1).Enabled = SindAlleKatSatzWerteNull()

            If KAT_Data.Rows.Count > 0 Then
                inpKatDatum.Text = KAT_Data.Rows(BindingContext(KAT_Data).Position).Item("KatDatum")
            End If
        Catch ex As Exception
            err.ProgrammName = "hvwFirmenStamm, in LöscheKatSatz"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub KatPrev(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Stops at the first row, and KatNext stops at the last, so Position stays within 0 to
            ' Count − 1.
            If BindingContext(KAT_Data).Position = 0 Then Exit Sub

            BindingContext(KAT_Data).Position -= 1
            inpKatDatum.Text = KAT_Data.Rows(BindingContext(KAT_Data).Position).Item("KatDatum")

            ToolBar.Items(1).Enabled = SindAlleKatSatzWerteNull()
        Catch ex As Exception
            err.ProgrammName = "hvwFirmenStamm, in cmdKatPrev_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub KatNext(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If BindingContext(KAT_Data).Position = KAT_Data.Rows.Count - 1 Then Exit Sub

            BindingContext(KAT_Data).Position += 1
            inpKatDatum.Text = KAT_Data.Rows(BindingContext(KAT_Data).Position).Item("KatDatum")

            ToolBar.Items(1).Enabled = SindAlleKatSatzWerteNull()
        Catch ex As Exception
            err.ProgrammName = "hvwFirmenStamm, in cmdKatNext_click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Has no bounds check. Its only caller passes the index of a row that Select has just found.
    ''' </summary>
    Private Sub NavigiereKatSätze(neueDataPosition As Integer)
        BindingContext(KAT_Data).Position = neueDataPosition
        inpKatDatum.Text = KAT_Data.Rows(neueDataPosition).Item("KatDatum")

        ToolBar.Items(1).Enabled = SindAlleKatSatzWerteNull()
    End Sub

    Private Sub RichtPrev(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If BindingContext(Richtw_Data).Position = 0 Then Exit Sub

            BindingContext(Richtw_Data).Position -= 1
            inpRichtwDatum.Text = Richtw_Data.Rows(BindingContext(Richtw_Data).Position).Item("RichtwDatum")

            ToolBar.Items(1).Enabled = SindAlleRichtwWerteNull()
        Catch ex As Exception
            err.ProgrammName = "hvwFirmenStamm, in cmdRichtwPrev_click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub RichtNext(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If BindingContext(Richtw_Data).Position = Richtw_Data.Rows.Count - 1 Then Exit Sub

            BindingContext(Richtw_Data).Position += 1
            inpRichtwDatum.Text = Richtw_Data.Rows(BindingContext(Richtw_Data).Position).Item("RichtwDatum")

            ToolBar.Items(1).Enabled = SindAlleRichtwWerteNull()
        Catch ex As Exception
            err.ProgrammName = "hvwFirmenStamm, in cmdRichtwNext_click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub NavigiereRichtwerte(neueDataPosition As Integer)
        BindingContext(Richtw_Data).Position = neueDataPosition
        inpRichtwDatum.Text = Richtw_Data.Rows(neueDataPosition).Item("RichtwDatum")

        ToolBar.Items(1).Enabled = SindAlleRichtwWerteNull()
    End Sub

    ''' <summary>
    ''' Handles the five Kat rate boxes A, B, C, D and N. Text that does not parse as Decimal leaves
    ''' the derived boxes unchanged.
    ''' </summary>
    Private Sub Kat_Handler(ByVal sender As Object, ByVal e As System.EventArgs) Handles inpKatASatz.LostFocus, inpKatBSatz.LostFocus, inpKatCSatz.LostFocus, inpKatDSatz.LostFocus, inpKatNSatz.LostFocus
        Try
            Dim katSatz As Decimal = 0
            If Not Decimal.TryParse(sender.Text, katSatz) Then Exit Sub

            ' The derived boxes are found by suffix on the sender's name: "inpKatASatz" fills
            ' "inpKatASatz_150" and "inpKatASatz_2_3". Because sender is typed Object, Text and
            ' Name are resolved at run time.
            grpKatSätze.Controls(sender.Name & "_150").Text = BerechneKat150(katSatz)
            grpKatSätze.Controls(sender.Name & "_2_3").Text = BerechneKat23(katSatz)
        Catch ex As Exception
            err.ProgrammName = "hvwFirmenStamm, in KatHändler"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Function BerechneKat150(katSatz As Decimal) As Decimal
        ' Example: a rate of 20 gives 30.
        Dim Kat150 As Decimal = katSatz * 1.5

        Return Kat150
    End Function

    Private Function BerechneKat23(katSatz As Decimal) As Decimal
        ' Multiplies before dividing: 30 × 2 = 60, and 60 / 3 = 20.
        Dim Kat23 As Decimal = katSatz * 2 / 3

        Return Kat23
    End Function

    Private Sub Richtw_Handler(ByVal sender As Object, ByVal e As System.EventArgs) Handles inpRichtwBetragBgl.LostFocus, inpRichtwBetragKtn.LostFocus, inpRichtwBetragNOe.LostFocus, inpRichtwBetragOOe.LostFocus, inpRichtwBetragSbg.LostFocus, inpRichtwBetragStmk.LostFocus, inpRichtwBetragTirol.LostFocus, inpRichtwBetragVbg.LostFocus, inpRichtwBetragWien.LostFocus
        Try
            Dim richtwBetrag As Decimal = 0

            If Not Decimal.TryParse(sender.Text, richtwBetrag) Then Exit Sub

            ' Strips the prefix to address the matching percent box: "inpRichtwBetragWien" becomes
            ' "Wien", so the target is "inpRichtwProzentWien". The full sender name is passed on
            ' for the column lookup.
            Dim inputFeldName As String = sender.Name.Replace("inpRichtwBetrag", "")
            grpRichtwerte.Controls("inpRichtwProzent" & inputFeldName).Text = BerechneRichtwertProzent(richtwBetrag, sender.Name)
        Catch ex As Exception
            err.ProgrammName = "hvwFirmenStamm, in Richtw_Handler"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Function BerechneRichtwertProzent(ByVal richtwertBetrag As Decimal, ByVal inputeFeldName As String) As Decimal
        Dim richtwertProzent As Decimal

        Try
            ' Returns 0 for the first row, or when fewer than two rows exist, because there is no
            ' earlier date to compare with.
            If Richtw_Data.Rows.Count < 2 Then Return 0
            If BindingContext(Richtw_Data).Position < 1 Then Return 0

            ' By position, the previous row is the earlier date, thanks to ORDER BY RichtwDatum in
            ' LadeBindeRichtwerte.
            Dim prevRichtwertZeile As DataRow = Richtw_Data.Rows(BindingContext(Richtw_Data).Position - 1)
            Dim prevRichtwertBetrag As Decimal = GetAltenRichtwertBetrag(prevRichtwertZeile, inputeFeldName)

            ' Avoids division by zero. A null previous value also arrives here as 0.
            If prevRichtwertBetrag = 0 Then Return 0

            ' Gives the change as a percentage of the previous amount: previous 8.00 and new 8.40
            ' give 0.40 / 0.08 = 5.
            richtwertProzent = (richtwertBetrag - prevRichtwertBetrag) / (prevRichtwertBetrag / 100)
        Catch ex As Exception
            err.ProgrammName = "hvwFirmenStamm, in BerechneRichtwertProzent"
            err.VbStandardFehler(ex)
            Return 0
        End Try

        Return richtwertProzent
    End Function

    Private Function GetAltenRichtwertBetrag(ByVal prevRichtwertZeile As DataRow, ByVal inputFeldName As String) As Decimal
        Try
            ' The column name is the field name minus "inp": "inpRichtwBetragWien" reads column
            ' "RichtwBetragWien", the same convention the bindings use.
            If prevRichtwertZeile.IsNull(inputFeldName.Substring(3)) Then Return 0

            Return CDec(prevRichtwertZeile.Item(inputFeldName.Substring(3)))
        Catch ex As Exception
            err.ProgrammName = "hvwFirmenStamm, in GetAltenRichtwertBetrag"
            err.VbStandardFehler(ex)
            Return 0
        End Try
    End Function

    Private Function SindAlleRichtwWerteNull() As Boolean
        Try
            ' Delete is never offered when one row or fewer exists, so the table keeps at least
            ' one row. It is also not offered while another tab is active.
            If Richtw_Data.Rows.Count <= 1 Then Return False
            If tabStammdaten.SelectedIndex <> 2 Then Return False
            ' Read-only users never get the delete button enabled for Richtwert rows.
            If Info.Zugriffsrecht.FirmenStamm = Zugriffsrechte.Berechtigung.Lesezugriff Then Return False

            Dim aktuellePosition As Integer = BindingContext(Richtw_Data).Position

            ' Column 0 is skipped. Any column from 1 on that is neither null nor 0 makes the
            ' current row non-deletable.
            For index As Integer = 1 To Richtw_Data.Columns.Count - 1
                If Not Richtw_Data.Rows(aktuellePosition).IsNull(index) AndAlso Not Richtw_Data.Rows(aktuellePosition)(index) = 0 Then Return False
            Next

            Return True
        Catch ex As Exception
            err.ProgrammName = "hvwFirmenStamm, in SindAlleRichtwWerteNull"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    Private Function SindAlleKatSatzWerteNull() As Boolean
        Try
            ' Same rules as SindAlleRichtwWerteNull, applied to the Kat table and tab 1.
            If KAT_Data.Rows.Count <= 1 Then Return False
            If tabStammdaten.SelectedIndex <> 1 Then Return False
            If Info.Zugriffsrecht.FirmenStamm = Zugriffsrechte.Berechtigung.Lesezugriff Then Return False

            Dim aktuellePosition As Integer = BindingContext(KAT_Data).Position

            For index As Integer = 1 To KAT_Data.Columns.Count - 1
                If Not KAT_Data.Rows(aktuellePosition).IsNull(index) AndAlso Not KAT_Data.Rows(aktuellePosition).Item(index) = 0 Then Return False
            Next

            Return True
        Catch ex As Exception
            err.ProgrammName = "hvwFirmenStamm, in SindAlleKatSatzWerteNull"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    Private Sub inpKatDatum_Leave(sender As Object, e As EventArgs) Handles inpKatDatum.Leave
        ' The box holds month and year, so prefixing "01." turns "03.2024" into "01.03.2024", the
        ' first of that month. Text that does not form a date restores the current row's date.
        If Not IsDate("01." & inpKatDatum.Text) Then
            inpKatDatum.Text = KAT_Data.Rows(BindingContext(KAT_Data).Position).Item("KatDatum")
        Else
            Dim newDate As Date = CDate("01." & inpKatDatum.Text)
            ' DataTable.Select expects date literals as #month/day/year#, whatever the culture, so
            ' 1 March 2024 becomes #3/1/2024#.
            Dim dataSearchString As String = newDate.Month.ToString & "/" & newDate.Day.ToString & "/" & newDate.Year.ToString
            Dim foundRows As DataRow() = KAT_Data.Select("KatDatum = #" & dataSearchString & "#")

            If foundRows.Length > 0 Then
                ' An existing date moves the position to its row and refreshes the box and the
                ' delete state.
                NavigiereKatSätze(KAT_Data.Rows.IndexOf(foundRows(0)))
            Else
                ' Otherwise the user chooses between creating a row for that date and reverting
                ' the box to the current row's date.
                If MsgBox("Das von Ihnen eingegebene Datum ist (noch) nicht vorhanden." & vbCrLf & "Wollen Sie eine neue Kat-Satz-Zeile für das Datum " & newDate.ToShortDateString & " anlegen? Dann bestätigen Sie mich bitte mit 'JA'.", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Neues Datum anlegen ?") = MsgBoxResult.No Then
                    inpKatDatum.Text = KAT_Data.Rows(BindingContext(KAT_Data).Position).Item("KatDatum")
                Else
                    AddKatSatz(newDate)
                    BindingContext(KAT_Data).EndCurrentEdit()
                    KATConn.update()

                    ' The reload puts the new row in date order and positions on the last row.
                    LadeBindeKatSätze()

                    ToolBar.Items(1).Enabled = SindAlleKatSatzWerteNull()
                End If
            End If
        End If
    End Sub

    Private Sub inpRichtwDatum_Leave(sender As Object, e As EventArgs) Handles inpRichtwDatum.Leave
        ' Same flow as inpKatDatum_Leave, applied to the Richtwert table, its date box and
        ' RichtwConn.
        If Not IsDate("01." & inpRichtwDatum.Text) Then
            inpRichtwDatum.Text = Richtw_Data.Rows(BindingContext(Richtw_Data).Position).Item("RichtwDatum")
        Else
            Dim newDate As Date = CDate("01." & inpRichtwDatum.Text)
            Dim dataSearchString As String = newDate.Month.ToString & "/" & newDate.Day.ToString & "/" & newDate.Year.ToString
            Dim foundRows As DataRow() = Richtw_Data.Select("RichtwDatum = #" & dataSearchString & "#")

            If foundRows.Length > 0 Then
                NavigiereRichtwerte(Richtw_Data.Rows.IndexOf(foundRows(0)))
            Else
                If MsgBox("Das von Ihnen eingegebene Datum ist (noch) nicht vorhanden." & vbCrLf & "Wollen Sie eine neue Richtwert-Zeile für das Datum " & newDate.ToShortDateString & " anlegen? Dann bestätigen Sie mich bitte mit 'JA'.", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Neues Datum anlegen ?") = MsgBoxResult.No Then
                    inpRichtwDatum.Text = Richtw_Data.Rows(BindingContext(Richtw_Data).Position).Item("RichtwDatum")
                Else
                    AddRichtwert(newDate)
                    BindingContext(Richtw_Data).EndCurrentEdit()
                    RichtwConn.update()

                    LadeBindeRichtwerte()

                    ToolBar.Items(1).Enabled = SindAlleRichtwWerteNull()
                End If
            End If
        End If
    End Sub

End Class
