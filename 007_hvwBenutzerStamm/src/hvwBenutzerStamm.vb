''' <summary>
''' Maintains application users in a Windows form: it loads all users from UserDaten, binds their
''' text fields, and lets the operator page through, search, create and delete users, writing each
''' edit straight back through hvwDBConNET connections. For the selected user it shows a per-program
''' rights grid built from the template rows with UserNr 0 in UserPermissions, overlaid with the
''' user's own stored rows, and stores only deviations from Vollzugriff as new rows. A second list
''' shows the objects of the current mandant and records checked ones in UserObjSperre as locked for
''' that user. DataPosition mirrors the binding position of UserDatenData and is the row index all
''' unbound handlers use. datenSatzGeändert reloads everything binding does not cover (password,
''' mandant list, expiry label, salutation, rights, object locks) for that row.
''' </summary>
Public Class hvwBenutzerStamm
    Inherits quariRa.hvwStandardForm
    ''' <summary>
    ''' Connection that loads GridData, the template rights rows with UserNr 0 that list every
    ''' program; each connection field here serves one DataTable, and its update() is called after
    ''' edits to that table.
    ''' </summary>
    Dim GridCon As New hvwDBCon.hvwDBConNET
    Private GridData As DataTable
    ''' <summary>
    ''' View over GridData that feeds grdBenutzerrechte; its RowFilter is set by the group radio
    ''' buttons, and RechteAendern changes only the rows this filter leaves visible.
    ''' </summary>
    Private GridView As DataView
    Private UserRechteCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' Stored rights rows of the selected user; a program with no row here is shown as Vollzugriff.
    ''' </summary>
    Private UserRechteData As DataTable
    Private UserDatenCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' All users with UserNr &gt; 0, ordered by UserNr; the inp text boxes and inpUserGueltigBis
    ''' bind to it, and DataPosition indexes its Rows.
    ''' </summary>
    Private UserDatenData As New DataTable
    Private CorrectData As DataTable
    Private CorrectCon As New hvwDBCon.hvwDBConNET
    Private hvwMsgBox As New quariRa.sylavoMessageBox
    Private ObjData As DataTable
    Private userCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' UserObjSperre rows of the selected user and current mandant; AddLockedToObjekt and
    ''' RemoveLockFromObjekt edit it in place, so UserObjSperreSelect must have loaded it first.
    ''' </summary>
    Private userData As DataTable
    ''' <summary>
    ''' Object numbers locked for the selected user, kept in step with userData so a check in the
    ''' list does not insert a second row.
    ''' </summary>
    Private gesperrteObj As List(Of Integer)
    Private UserSettCon As New hvwDBCon.hvwDBConNET
    Private UserSettData As DataTable
    ''' <summary>
    ''' Set once the re-login hint has been shown, so that message appears at most once per form
    ''' instance.
    ''' </summary>
    Private HinweisObjSperre As Boolean = False
    ''' <summary>
    ''' User number shown in SelUserNr when it got focus; restored when DatenSatzSuchen finds no
    ''' user.
    ''' </summary>
    Private altNr As String
    ''' <summary>
    ''' Row index into UserDatenData.Rows of the displayed user, kept equal to
    ''' BindingContext(UserDatenData).Position; password, mandants, salutation and delete write
    ''' through it.
    ''' </summary>
    Private DataPosition As Integer


    ''' <summary>
    ''' Closes every connection whenever the form is hidden, shown or closed; frm_VisibleChanged
    ''' also reacts to VisibleChanged and reloads the current user when the form becomes visible.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosed
        GridCon.schließen()
        UserRechteCon.schließen()
        UserDatenCon.schließen()
        CorrectCon.schließen()
        UserSettCon.schließen()
        userCon.schließen()
    End Sub

    Private Sub frm_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' Only the change to visible reloads; the hidden case is left to DatenbankenSchließen.
        If Not Me.Visible Then Exit Sub
        DatenSatzSuchen()
    End Sub

    ' Mono validates every field when the form closes, also those never entered; the empty PLZ and Personalnummer of a
    ' user (INT columns) fail their binding's check there and cancelled the close, which .NET does not.
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        e.Cancel = False
    End Sub

    ''' <summary>
    ''' Closes the connections once more on dispose, reporting errors through err instead of
    ''' throwing.
    ''' </summary>
    Private Sub Me_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        Try
            GridCon.schließen()
            UserRechteCon.schließen()
            UserDatenCon.schließen()
            CorrectCon.schließen()
            UserSettCon.schließen()
            userCon.schließen()
        Catch ex As Exception
            err.ProgrammName = "hvwBenutzerStamm, in Form_Disposed"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on Leave despite its name. An empty password is refused: the error icon is set and
    ''' focus pulled back, so the field cannot be left empty; otherwise the encoded value is written
    ''' to the current row and saved at once.
    ''' </summary>
    Private Sub inpPasswort_TextChanged(sender As Object, e As EventArgs) Handles inpPasswort.Leave
        Try
            If inpPasswort.Text = "" Then
                errProvider.SetError(inpPasswort, "Passwort muss mindestens ein Zeichen enthalten")
                inpPasswort.Focus()
                Exit Sub
            Else
                errProvider.SetError(inpPasswort, "")
            End If
            ' The box shows the decoded password, but only the encoded form is stored, e.g. "ab"
            ' becomes "01950198".
            UserDatenData.Rows(DataPosition).Item("UserPass") = passwVerschlüsseln(inpPasswort.Text)
            UserDatenCon.update()
        Catch ex As Exception
            err.ProgrammName = "hvwBenutzerStamm, in inpPasswort_Leave"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on Leave. Turns the comma-separated mandant list into the stored form with a leading
    ''' and trailing comma, dropping blanks and duplicates, then shows it again without those outer
    ''' commas.
    ''' </summary>
    Private Sub inpMandanten_TextChanged(sender As Object, e As EventArgs) Handles inpMandanten.Leave
        Try
            If inpMandanten.Text = "" Then
                errProvider.SetError(inpMandanten, "Mandant muss mindestens ein Zeichen enthalten")
                inpMandanten.Focus()
                Exit Sub
            Else
                errProvider.SetError(inpMandanten, "")
            End If

            Dim aMandant() As String = Split(inpMandanten.Text, ",")
            Dim mandanten As String = ","
            Dim CMConverted As String
            ' Example: input "1, 2,,1" splits into "1", " 2", "" and "1"; the empty part is
            ' skipped, the second "1" is found as ",1," and reported, and mandanten ends as
            ' ",1,2,".
            For i As Integer = 0 To aMandant.Length - 1 Step 1
                If aMandant(i) <> "" Then
                    ' Searching with commas on both sides matches whole entries only, so "1" is
                    ' not taken as a duplicate of an existing "11".
                    If mandanten.Contains("," & Trim(aMandant(i)) & ",") Then
                        Info.NotifyService.ShowBalloonTip(5000, "Doppelter Eintrag", "Es befindet sich ein doppelter Eintrag in der Mandantenliste. Dieser wird ignoriert.", ToolTipIcon.Info)
                    Else
                        mandanten = mandanten & Trim(aMandant(i)) & ","
                    End If
                End If
            Next
            UserDatenData.Rows(DataPosition).Item("UserMandanten") = mandanten
            UserDatenCon.update()
            CMConverted = Trim(UserDatenData.Rows(DataPosition).Item("UserMandanten"))
            ' Strips the outer commas: ",1,2," has length 5, Substring(1, 3) gives "1,2".
            CMConverted = CMConverted.Substring(1, CMConverted.Length - 2)
            inpMandanten.Text = CMConverted
        Catch ex As Exception
            err.ProgrammName = "hvwBenutzerStamm, in inpMandanten_leave"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the shared info object to the base form and sets the module name used in error
    ''' reports.
    ''' </summary>
    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Try
            MyBase.init(nf)
            err.DllName = "hvwBenutzerStamm"
        Catch ex As Exception
            err.ProgrammName = "hvwBenutzerStamm, in Sub Init"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub hvwBenutzerStamm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            SetToolstrip("1,2,8,9,10,11,14,15,17,18,", "8,9,14,15,17,18,")

            'Zur Korrektur alter Daten geschaffen 13.03.2014
            CorrectCon.pfad = Info.HvDbPfadAllg
            ' Rewrites permission values that carry extra text after Vollzugriff or Nur Lesen to
            ' the bare value, so they match the exact values written by the option buttons and
            ' compared in rechteSpeichern.
            CorrectData = CorrectCon.abfrageAusführen("SELECT * FROM UserPermissions " & _
                                                      " WHERE UserBerechtigung LIKE ""Vollzugriff """ & _
                                                      " OR UserBerechtigung LIKE 'Nur Lesen %'")
            For i As Integer = 0 To CorrectData.Rows.Count - 1 Step 1
                ' InStr returns the 1-based match position, which counts as True when non-zero;
                ' "Nur Lesen x" thus becomes "Nur Lesen".
                If (InStr(CorrectData.Rows(i).Item("UserBerechtigung").ToString, "Vollzugriff ")) Then
                    CorrectData.Rows(i).Item("UserBerechtigung") = "Vollzugriff"
                ElseIf (InStr(CorrectData.Rows(i).Item("UserBerechtigung").ToString, "Nur Lesen ")) Then
                    CorrectData.Rows(i).Item("UserBerechtigung") = "Nur Lesen"
                End If
            Next
            ' Writes back only when the query returned rows.
            If CorrectData.Rows.Count > 0 Then
                CorrectCon.update()
            End If
            'Zur Korrektur alter Daten geschaffen 13.03.2014
            tsAuswahl.Visible = False
            tscmdPeriode.Visible = False
            ' All user tables use the general database path; only the object list in
            ' CreateObjekteGrid reads the mandant path.
            GridCon.pfad = Info.HvDbPfadAllg
            UserDatenCon.pfad = Info.HvDbPfadAllg
            UserRechteCon.pfad = Info.HvDbPfadAllg
            UserSettCon.pfad = Info.HvDbPfadAllg
            userCon.pfad = Info.HvDbPfadAllg

            ' Must run before the bindings below, because it creates UserDatenData, GridData and
            ' UserRechteData.
            UserSelect()

            inpUserGueltigBis.DataBindings.Clear()
            ' Binds the expiry box to UserGueltigBis; ablaufDatumPrüfen reads its text.
            inpUserGueltigBis.DataBindings.Add("Text", UserDatenData, "UserGueltigBis")
            ' Creates the shared view over the template rows; the grid columns are bound to its
            ' column names.
            GridView = New DataView(GridData)
            grdBenutzerrechte.DataSource = GridView
            colBerechtigung.DataPropertyName = "UserBerechtigung"
            colProgName.DataPropertyName = "UserProgrammName"
            colProgrammGruppe.DataPropertyName = "UserProgrammGruppe"
            colUserNr.DataPropertyName = "UserNr"
            ' Wires each radio button in grpFilter whose name starts with rad to radioHandler.
            For Each ct As Control In grpFilter.Controls
                If TypeOf ct Is RadioButton And ct.Name.Substring(0, 3) = "rad" Then
                    AddHandler ct.Click, AddressOf radioHandler
                End If
            Next
            ' Binds each TextBox on tabInfo whose name contains inp to the column named by the
            ' rest after the first three characters, e.g. inpUserGueltigBis to UserGueltigBis, and
            ' saves on Leave; control names must therefore match UserDaten columns.
            For Each ct As Control In tabInfo.Controls
                If ct.Name.Contains("inp") And TypeOf ct Is TextBox Then
                    ct.DataBindings.Clear()
                    ct.DataBindings.Add("Text", UserDatenData, ct.Name.Substring(3))
                    AddHandler ct.Leave, AddressOf inpUserHandler
                End If
            Next
            ' Hides every grid column from index 4 on, leaving the first four visible.
            For i As Integer = grdBenutzerrechte.Columns.Count - 1 To 4 Step -1
                grdBenutzerrechte.Columns(i).Visible = False
            Next
            For i As Integer = grdBenutzerrechte.Columns.Count - 1 To 0 Step -1
            Next

            ' Shows the first user (DataPosition is 0 after UserSelect) and fills the unbound
            ' fields and grids for it.
            SelUserNr.Text = Trim(UserDatenData.Rows(DataPosition).Item("UserNr"))
            datenSatzGeändert()

            ' Read-only users get the form locked, the password masked and the bulk rights options
            ' disabled.
            If Info.Zugriffsrecht.BenutzerStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then
                funktionen.nurLesen(Me)
                inpPasswort.PasswordChar = "*"
                optVollzugriff.Enabled = False
                optNurLesen.Enabled = False
                optKeinZugriff.Enabled = False
                grpBerechtStufen.Enabled = False
            End If
        Catch ex As Exception
            err.ProgrammName = "hvwBenutzerStamm, in Form_Load"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the grid view of the current user's rights: each template row is first set to
    ''' Vollzugriff, then each stored right of the user overwrites the row with the same program
    ''' name and group. Stored rows with no template match are skipped.
    ''' </summary>
    Private Sub UserRechteSetzen()
        Try
            For i As Integer = 0 To GridData.Rows.Count - 1
                GridData.Rows(i)("UserBerechtigung") = "Vollzugriff"
            Next

            ' Find needs the view sorted on exactly the two key columns in this order; the sort is
            ' cleared afterwards so the grid returns to the template order.
            GridView.Sort = "UserProgrammName, UserProgrammGruppe"
            Dim index As Integer
            Dim values(1) As Object
            For i As Integer = 0 To UserRechteData.Rows.Count - 1
                values(0) = UserRechteData.Rows(i).Item("UserProgrammName")
                values(1) = UserRechteData.Rows(i).Item("UserProgrammGruppe")
                index = GridView.Find(values)
                If index < 0 Then
                    Continue For
                End If
                GridView(index).Item("UserBerechtigung") = UserRechteData.Rows(i).Item("UserBerechtigung")
            Next
            GridView.Sort = ""
        Catch ex As Exception
            err.ProgrammName = "hvwBenutzerStamm, in UserRechteSetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Loads the template rights once, then reloads all users, refills the user number list, loads
    ''' the rights of the first user and rebinds the text boxes. Rows(0) needs at least one user;
    ''' with none the exception ends in the catch.
    ''' </summary>
    Private Sub UserSelect()
        Try
            ' The template is loaded only on the first call; later calls, e.g. from NeuerBenutzer,
            ' keep the existing table and the view built on it.
            If GridData Is Nothing Then
                GridData = GridCon.abfrageAusführen("SELECT * FROM UserPermissions WHERE UserNr = 0 ORDER BY UserListenIndex")
            End If

            UserDatenData = UserDatenCon.abfrageAusführen("SELECT * FROM UserDaten WHERE UserNr > 0 ORDER BY UserNr")
            SelUserNr.Items.Clear()
            For Each Row As DataRow In UserDatenData.Rows
                SelUserNr.Items.Add(Row.Item("UserNr"))
            Next
            UserRechteData = UserRechteCon.abfrageAusführen("SELECT * FROM UserPermissions WHERE UserNr = " & _
                                                            UserDatenData.Rows(0).Item("UserNr") & _
                                                            " ORDER BY UserListenIndex")
            ' The reloaded table starts at its first row, so the index resets with it.
            DataPosition = 0
            For Each ct As Control In tabInfo.Controls
                If ct.Name.Contains("inp") And TypeOf ct Is TextBox Then
                    ' Bindings are cleared and set again because UserDatenData is a new table
                    ' object after each reload.
                    ct.DataBindings.Clear()
                    ct.DataBindings.Add("Text", UserDatenData, ct.Name.Substring(3))
                    AddHandler ct.Leave, AddressOf inpUserHandler
                End If
            Next

        Catch ex As Exception
            err.ProgrammName = "hvwBenutzerStamm, in UserSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets lblAblauf from the expiry text: a past date means expired, text that is not a date
    ''' means no date given, otherwise blank. The comparison uses Now with its time, so today's date
    ''' at midnight already counts as expired.
    ''' </summary>
    Private Sub ablaufDatumPrüfen()
        Dim datUserGueltigBis As Date
        Dim datNow As Date
        Try
            If IsDate(inpUserGueltigBis.Text) Then
                datUserGueltigBis = inpUserGueltigBis.Text
                datNow = Now
                If datUserGueltigBis < datNow Then
                    lblAblauf.Text = "Berechtigung abgelaufen"
                Else
                    lblAblauf.Text = ""
                End If
            Else
                lblAblauf.Text = "Kein Datum vorgegeben!"
            End If
        Catch ex As Exception
            err.ProgrammName = "hvwBenutzerStamm, in ablaufDatumPrüfen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Encodes each character as four digits: the character is upper-cased, its code multiplied by
    ''' 3 and formatted with leading zeros, e.g. "h" becomes "H", 72 * 3 = 216, "0216". Trailing
    ''' spaces are cut first, and lower and upper case give the same result. On error an empty
    ''' string is returned.
    ''' </summary>
    Public Function passwVerschlüsseln(ByVal entschlPassw As String) As String
        ' passw verschlüsseln
        ' Wird übergeben: entschlPassw      0 - 20 Zeichen
        ' Wird liefert zurück: verschlPassw  0 - 80 Zeichen
        ' Verschlüsselungsart: 3 - fach

        Try
            Dim strVerschlPassw As String
            Dim j, l, x As Integer
            Dim tempBuchstaben As String
            Dim tempCode As Integer
            Dim tempPassw As String
            entschlPassw = RTrim(entschlPassw)

            strVerschlPassw = ""
            l = Len(entschlPassw)                     ' Passwortlänge

            For j = 1 To l Step 1
                x = j * 4 - 3
                tempBuchstaben = Mid(entschlPassw, j, 1)
                tempBuchstaben = UCase(tempBuchstaben)
                tempCode = Asc(tempBuchstaben)
                tempCode = tempCode * 3               ' Asc * Wert
                ' The fixed width of four digits per character lets PasswEntschlüsseln split the
                ' text into groups.
                tempPassw = Format(tempCode, "0000")
                strVerschlPassw = strVerschlPassw & tempPassw
            Next j

            passwVerschlüsseln = strVerschlPassw
        Catch ex As Exception
            err.ProgrammName = "hvwBenutzerStamm, in passwVerschlüsseln"
            err.VbStandardFehler(ex)
            passwVerschlüsseln = ""
        End Try
    End Function

    ''' <summary>
    ''' Reverses passwVerschlüsseln by reading four-digit groups and dividing each by 3: "0216"
    ''' gives 216 / 3 = 72, Chr(72) = "H". For values produced by passwVerschlüsseln the result is
    ''' upper case, since case is lost when encoding.
    ''' </summary>
    Private Function PasswEntschlüsseln(ByVal verschlPassw As String) As String
        ' passw entschlüsseln
        ' Wird übergeben: verschlPassw      0 - 80 Zeichen
        ' Wird liefert zurück: entschlPassw  0 - 20 Zeichen
        ' Verschlüsselungsart: 3 - fach

        Try
            Dim strEntschlPassw As String
            Dim j, l, x As Integer
            Dim tempZiffer As String
            Dim tempCode As Integer

            strEntschlPassw = ""
            ' Number of four-digit groups; the stored text is expected to be a multiple of four
            ' characters long.
            l = Len(verschlPassw) / 4                           ' Passwortlänge

            For j = 1 To l Step 1
                x = j * 4 - 3
                tempCode = Mid(verschlPassw, x, 4)
                tempZiffer = tempCode / 3                       ' Ziffer / 3
                strEntschlPassw = strEntschlPassw & Chr(tempZiffer)
            Next j

            PasswEntschlüsseln = strEntschlPassw
        Catch ex As Exception
            err.ProgrammName = "hvwBenutzerStamm, in PasswEntschlüsseln"
            err.VbStandardFehler(ex)
            PasswEntschlüsseln = ""
        End Try
    End Function

    ''' <summary>
    ''' Filters the rights grid by program group according to the clicked radio button; radAlle
    ''' removes the filter. The filter also narrows what RechteAendern changes.
    ''' </summary>
    Private Sub radioHandler(sender As Object, e As EventArgs)
        Try
            If sender Is radAlle Then
                GridView.RowFilter = ""
            ElseIf sender Is radAdmin Then
                GridView.RowFilter = "UserProgrammGruppe = 'admin'"
            ElseIf sender Is radSystem Then
                GridView.RowFilter = "UserProgrammGruppe = 'system'"
            ElseIf sender Is radStamm Then
                GridView.RowFilter = "UserProgrammGruppe = 'stamm'"
            ElseIf sender Is radObj Then
                GridView.RowFilter = "UserProgrammGruppe = 'objekt'"
            ElseIf sender Is radBeBn Then
                GridView.RowFilter = "UserProgrammGruppe = 'be/bn'"
            ElseIf sender Is radHe Then
                GridView.RowFilter = "UserProgrammGruppe = 'he'"
            ElseIf sender Is radKred Then
                GridView.RowFilter = "UserProgrammGruppe = 'kred'"
            ElseIf sender Is radDeb Then
                GridView.RowFilter = "UserProgrammGruppe = 'deb'"
            ElseIf sender Is radÜberweisung Then
                GridView.RowFilter = "UserProgrammGruppe = 'überweis'"
            ElseIf sender Is radDrucke Then
                GridView.RowFilter = "UserProgrammGruppe = 'drucke'"
            End If
        Catch ex As Exception
            err.ProgrammName = "hvwBenutzerStamm, in radioHandler"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Moves to the next user; the binding manager keeps Position within the rows, so at the last
    ''' user it stays there. Bound boxes follow the position, and SelUserNr shows the new number.
    ''' </summary>
    Public Overrides Sub tscmdNextDS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        BindingContext(UserDatenData).Position += 1
        DataPosition = BindingContext(UserDatenData).Position
        SelUserNr.Text = Trim(UserDatenData.Rows(DataPosition).Item("UserNr"))
    End Sub

    ''' <summary>
    ''' At the first user the binding manager keeps Position at 0.
    ''' </summary>
    Public Overrides Sub tscmdPrevDS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        BindingContext(UserDatenData).Position -= 1
        DataPosition = BindingContext(UserDatenData).Position
        SelUserNr.Text = Trim(UserDatenData.Rows(DataPosition).Item("UserNr"))
    End Sub

    Public Overrides Sub tscmdFirstDS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        BindingContext(UserDatenData).Position = 0
        DataPosition = BindingContext(UserDatenData).Position
        SelUserNr.Text = Trim(UserDatenData.Rows(DataPosition).Item("UserNr"))
    End Sub

    ''' <summary>
    ''' Setting Position to Rows.Count is clamped by the binding manager to the last row index, so
    ''' DataPosition becomes Count - 1.
    ''' </summary>
    Public Overrides Sub tscmdLastDS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        BindingContext(UserDatenData).Position = UserDatenData.Rows.Count
        DataPosition = BindingContext(UserDatenData).Position
        SelUserNr.Text = Trim(UserDatenData.Rows(DataPosition).Item("UserNr"))
    End Sub

    ''' <summary>
    ''' Refreshes everything not covered by data binding for the row at DataPosition: decoded
    ''' password, mandant list without outer commas, expiry label, salutation, the user's rights and
    ''' the object lock list.
    ''' </summary>
    Private Sub datenSatzGeändert()
        Dim CMConverted As String
        Try
            inpPasswort.Text = PasswEntschlüsseln(Trim(UserDatenData.Rows(DataPosition).Item("UserPass")))

            CMConverted = Trim(UserDatenData.Rows(DataPosition).Item("UserMandanten"))
            CMConverted = CMConverted.Substring(1, CMConverted.Length - 2)
            inpMandanten.Text = CMConverted
            ablaufDatumPrüfen()

            ' A changed index fires cmbAnrede_SelectedIndexChanged, which writes the value back to
            ' the same row and saves.
            cmbAnrede.SelectedIndex = UserDatenData.Rows(DataPosition).Item("UserAnrede")

            ' Rights are reloaded for the shown user before UserRechteSetzen overlays them on the
            ' template.
            UserRechteData = UserRechteCon.abfrageAusführen("SELECT * FROM UserPermissions WHERE UserNr = " & _
                                                            UserDatenData.Rows(DataPosition).Item("UserNr") & _
                                                            " ORDER BY UserListenIndex")
            UserRechteSetzen()
            CreateObjekteGrid()
        Catch ex As Exception
            err.ProgrammName = "hvwBenutzerStamm, in datenSatzGeändert"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' EndCurrentEdit pushes the typed date into the row before saving, then the label is
    ''' recomputed from the new text.
    ''' </summary>
    Private Sub inpUserGueltigBis_Leave(sender As Object, e As EventArgs) Handles inpUserGueltigBis.Leave
        BindingContext(UserDatenData).EndCurrentEdit()
        UserDatenCon.update()
        ablaufDatumPrüfen()
    End Sub

    ''' <summary>
    ''' Remembers the number shown before editing so a failed search can restore it.
    ''' </summary>
    Private Sub inpUserNr_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelUserNr.Enter
        altNr = SelUserNr.Text
    End Sub

    ''' <summary>
    ''' The Enter key (character 13) starts the search; Leave and a list selection do the same.
    ''' </summary>
    Private Sub inpUserNr_KeyDown(sender As Object, e As KeyPressEventArgs) Handles SelUserNr.KeyPress
        If e.KeyChar = Chr(13) Then
            DatenSatzSuchen()
        End If
    End Sub

    ''' <summary>
    ''' Looks up the user number typed or selected in SelUserNr and makes that user current, or
    ''' shows a notice and restores the previous number.
    ''' </summary>
    Private Sub DatenSatzSuchen()
        Try
            Dim index As Integer
            Dim temp As New DataView(UserDatenData)

            temp.Sort = "UserNr"
            ' The index comes from a view sorted by UserNr but is used as row index of
            ' UserDatenData; both agree because UserSelect loads the rows ordered by UserNr.
            index = temp.Find(SelUserNr.Text)
            If index < 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Benutzer nicht gefunden", "Es wurde kein Benutzer unter dieser Nummer gefunden.", ToolTipIcon.Info)
                SelUserNr.Text = altNr
            Else
                BindingContext(UserDatenData).Position = index
                DataPosition = index
                UserRechteData = UserRechteCon.abfrageAusführen("SELECT * FROM UserPermissions WHERE UserNr = " & UserDatenData.Rows(BindingContext(UserDatenData).Position).Item("UserNr"))
                datenSatzGeändert()
            End If
            temp = Nothing
        Catch ex As Exception
            err.ProgrammName = "hvwBenutzerStamm, in DatenSatzSuchen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub inpUserNr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelUserNr.Leave
        DatenSatzSuchen()

    End Sub

    ''' <summary>
    ''' Shared Leave handler of the bound text boxes: commits the pending edit of the current row
    ''' and saves the table.
    ''' </summary>
    Private Sub inpUserHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            BindingContext(UserDatenData).EndCurrentEdit()
            UserDatenCon.update()
        Catch ex As Exception
            err.ProgrammName = "hvwBenutzerStamm, in inpUserHandler"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub cmbAnrede_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbAnrede.SelectedIndexChanged
        ' The salutation is stored as the combo box index, not its text.
        UserDatenData.Rows(DataPosition).Item("UserAnrede") = cmbAnrede.SelectedIndex
        UserDatenCon.update()
    End Sub

    ''' <summary>
    ''' Saves the rights after each finished cell edit.
    ''' </summary>
    Private Sub grdBenutzerrechte_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdBenutzerrechte.CellEndEdit
        rechteSpeichern()
    End Sub

    ''' <summary>
    ''' Saves the rights grid into UserRechteData in two passes: existing rows of the user take the
    ''' grid value, and programs without a stored row get a new row unless the grid value is
    ''' Vollzugriff. Vollzugriff is thus the default that needs no row, and an existing row set back
    ''' to Vollzugriff is updated, not deleted.
    ''' </summary>
    Private Sub rechteSpeichern()
        Try
            Dim columns As String = "UserProgrammName,UserProgrammGruppe"
            Dim values(1) As String
            Dim index As String
            ' This local view shadows the GridView field, so sorting here leaves the grid's own
            ' view and filter untouched.
            Dim GridView As New DataView(GridData)
            Dim RechteView As New DataView(UserRechteData)
            Dim NewUserRechte As DataRow

            GridView.Sort = columns

            'geänderte Werte in UserRechteData übertragen
            For i As Integer = 0 To UserRechteData.Rows.Count - 1
                values(0) = Trim(UserRechteData.Rows(i).Item("UserProgrammName"))
                values(1) = Trim(UserRechteData.Rows(i).Item("UserProgrammGruppe"))
                index = GridView.Find(values)
                If index < 0 Then
                    Continue For
                End If
                ' Only rows whose stored value differs from the grid are assigned, so unchanged
                ' rows stay unmodified.
                If GridView.Item(index).Item("UserBerechtigung") <> UserRechteData.Rows(i).Item("UserBerechtigung") Then
                    UserRechteData.Rows(i).Item("UserBerechtigung") = GridView.Item(index).Item("UserBerechtigung")
                End If
            Next
            GridView.Sort = ""

            'neue Zeilen einfügen
            RechteView.Sort = columns
            For i As Integer = 0 To GridData.Rows.Count - 1
                values(0) = Trim(GridData.Rows(i).Item("UserProgrammName"))
                values(1) = Trim(GridData.Rows(i).Item("UserProgrammGruppe"))
                index = RechteView.Find(values)
                ' Example: a program with no stored row set to Nur Lesen gets a new row; one left
                ' at Vollzugriff gets none.
                If index < 0 And Trim(GridData.Rows(i).Item("UserBerechtigung")) <> "Vollzugriff" Then
                    NewUserRechte = UserRechteData.NewRow         'Neue Daten aufnehmen
                    ' The new row takes the user number from the text of SelUserNr.
                    NewUserRechte.Item("UserNr") = SelUserNr.Text
                    NewUserRechte.Item("UserBerechtigung") = GridData.Rows(i).Item("UserBerechtigung")
                    NewUserRechte.Item("UserProgrammName") = GridData.Rows(i).Item("UserProgrammName")
                    NewUserRechte.Item("UserProgrammGruppe") = GridData.Rows(i).Item("UserProgrammGruppe")
                    UserRechteData.Rows.Add(NewUserRechte)
                End If
            Next

            BindingContext(UserRechteData).EndCurrentEdit()
            UserRechteCon.update()

            Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Die Änderungen an den Benutzerrechten wurden erfolgreich gespeichert.", ToolTipIcon.Info)
            NewUserRechte = Nothing
            RechteView = Nothing
            GridView = Nothing
        Catch ex As Exception
            err.ProgrammName = "hvwBenutzerStamm, in rechteSpeichern"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Public Overrides Sub tscmdNeu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            NeuerBenutzer()
        Catch ex As Exception
            err.ProgrammName = "hvwBenutzerStamm, in cmdNeuBenutzer_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the current user after confirmation, but never the only remaining one; afterwards
    ''' the previous row becomes current and all unbound data is reloaded.
    ''' </summary>
    Public Overrides Sub tscmdLoeschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim r As Integer
            Dim pos As Integer
            Dim anz As Integer

            anz = UserDatenData.Rows.Count
            pos = DataPosition

            If anz = 1 Then    'aktuellen Datensatz löschen nur wenn mehr als ein Benutzer in der Datenbank angelegt ist
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es gibt nur einen einzigen Benutzer in der Datenbank. Dieser kann nicht gelöscht werden.", ToolTipIcon.Error)
            Else
                r = MsgBox("Soll dieser Benutzer wirklich gelöscht werden?", MsgBoxStyle.YesNo, "Löschen bestätigen")
                If r = MsgBoxResult.Yes Then
                    UserDatenData.Rows(DataPosition).Delete()
                    BindingContext(UserDatenData).EndCurrentEdit()
                    UserDatenCon.update()

                    ' Moves back one row; at the first row the binding manager keeps Position at
                    ' 0.
                    BindingContext(UserDatenData).Position -= 1
                    DataPosition = BindingContext(UserDatenData).Position
                    SelUserNr.Text = Trim(UserDatenData.Rows(DataPosition).Item("UserNr"))

                    datenSatzGeändert()
                    Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Der Benutzer wurde erfolgreich gelöscht.", ToolTipIcon.Info)
                End If
            End If
        Catch ex As Exception
            err.ProgrammName = "hvwBenutzerStamm, in cmdLöschenBenutzer_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub SelUserNr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SelUserNr.SelectedIndexChanged
        DatenSatzSuchen()
    End Sub

    ''' <summary>
    ''' Selecting SelUserNr moves focus away from the edited box so its Leave handler runs; then the
    ''' current row and the rights are saved.
    ''' </summary>
    Public Overrides Sub tscmdSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SelUserNr.Select()
        BindingContext(UserDatenData).EndCurrentEdit()
        UserDatenCon.update()
        rechteSpeichern()
    End Sub

    Private Sub cmdPermSave_Click(sender As Object, e As EventArgs) Handles cmdPermSave.Click
        rechteSpeichern()
    End Sub

    ''' <summary>
    ''' CheckedChanged fires on both checking and unchecking, so only the checked state acts;
    ''' RechteAendern clears all three options again, which re-enters here and exits.
    ''' </summary>
    Private Sub optVollzugriff_CheckedChanged(sender As Object, e As EventArgs) Handles optVollzugriff.CheckedChanged
        If Not optVollzugriff.Checked Then Exit Sub
        RechteAendern("Vollzugriff")
    End Sub

    Private Sub optNurLesen_CheckedChanged(sender As Object, e As EventArgs) Handles optNurLesen.CheckedChanged
        If Not optNurLesen.Checked Then Exit Sub
        RechteAendern("Nur Lesen")
    End Sub

    Private Sub optKeinZugriff_CheckedChanged(sender As Object, e As EventArgs) Handles optKeinZugriff.CheckedChanged
        If Not optKeinZugriff.Checked Then Exit Sub
        RechteAendern("Kein Zugriff")
    End Sub

    ''' <summary>
    ''' Sets the given right on each row visible in the filtered grid view, saves when there was
    ''' any, and clears the three options so the same choice can be made again.
    ''' </summary>
    Private Sub RechteAendern(ByVal strRechte As String)
        For i As Integer = 0 To GridView.Count - 1 Step 1
            GridView.Item(i).Item("UserBerechtigung") = strRechte
        Next

        If GridView.Count > 0 Then
            rechteSpeichern()
        End If

        grdBenutzerrechte.Refresh()

        optVollzugriff.Checked = False
        optNurLesen.Checked = False
        optKeinZugriff.Checked = False

    End Sub

    ''' <summary>
    ''' Asks for a new four-digit user number, suggesting the highest existing one plus 1 capped at
    ''' 9999, creates the user with default values, reloads and selects it, then adds default
    ''' settings rows if the user has none.
    ''' </summary>
    Private Sub NeuerBenutzer()
        Try
            Dim NeuerBenutzer As DataRow

            ' Example: highest UserNr 1004 suggests 1005; a maximum of 9999 would give 10000, cut
            ' back to 9999, which is then found as taken.
            Dim newIndex As Integer = UserDatenData.Compute("MAX(UserNr)", "") + 1
            If newIndex >= 10000 Then newIndex = 9999
            hvwMsgBox = New quariRa.sylavoMessageBox()
            Dim input As String = hvwMsgBox.inputMessage("Um einen neuen Benutzer zu eröffnen, geben Sie jetzt die neue User-Nummer ein (4stellig, nur Zahlen): ", vbOKOnly, 4, "neuen Benutzer anlegen", newIndex.ToString, True, True, "Benutzerstamm")
            If input = "" Then Exit Sub

            ' Numbers must lie between 1000 and 9999; text that is not a number makes CInt throw
            ' and ends in the catch.
            If CInt(input) < 1000 Or CInt(input) > 9999 Then
                MsgBox("Eine Benutzernummer muss exakt 4 Stellen haben. Bitte wiederholen Sie den Vorgang mit einem gültigen Wert (zwischen 1000 und 9999).", vbCritical, "Ungültige Nummer")
                Exit Sub
            End If

            Dim NewUserNr As Integer = input
            Dim temp As New DataView(UserDatenData)

            temp.Sort = "UserNr"
            Dim index As Integer = temp.Find(NewUserNr)
            If index >= 0 Then
                MsgBox("Die eingegebene User-Nummer " & _
                       input & " ist bereits vergeben !" & vbNewLine & _
                       "Bitte wiederholen Sie den Vorgang mit einer nicht existierenden User-Nummer.", vbCritical, "Abbruch")
                Exit Sub
            Else
                ' Defaults of a new user: password "H" stored encoded as "0216", valid until
                ' 31.12.2099, mandant list holding mandant 1 only, first salutation.
                NeuerBenutzer = UserDatenData.NewRow
                NeuerBenutzer.Item("UserNr") = NewUserNr
                NeuerBenutzer.Item("UserPass") = passwVerschlüsseln("H")
                NeuerBenutzer.Item("UserGueltigBis") = "31.12.2099"
                NeuerBenutzer.Item("UserMandanten") = ",1,"
                NeuerBenutzer.Item("UserAnrede") = 0
                UserDatenData.Rows.Add(NeuerBenutzer)

                BindingContext(UserDatenData).EndCurrentEdit()
                UserDatenCon.update()

                ' Reloads so the new user appears in SelUserNr and in UserNr order, which
                ' DatenSatzSuchen relies on, then positions on it.
                UserSelect()
                SelUserNr.Text = NewUserNr
                DatenSatzSuchen()

                Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Es wurde erfolgreich ein neuer Benutzer angelegt." & vbNewLine & _
                                                  "Sie können nun die Basisinformationen und Zugriffsrechte editieren.", ToolTipIcon.Info)

                NeuerBenutzer = Nothing
            End If

            ' Reached only after a user was created, since the other branches exit earlier;
            ' default settings are written only when the user has no settings yet.
            UserSettData = UserSettCon.abfrageAusführen("SELECT * FROM UserSettings WHERE UserNr = " & NewUserNr & " ORDER BY UserNr")

            If UserSettData.Rows.Count = 0 Then
                NeuerBenutzer = UserSettData.NewRow
                ' Columns are set by position: user number, setting number, description and value.
                NeuerBenutzer.Item(0) = NewUserNr
                NeuerBenutzer.Item(1) = 1
                NeuerBenutzer.Item(2) = "Form Skalierung Aktiviert"
                NeuerBenutzer.Item(3) = "0"
                UserSettData.Rows.Add(NeuerBenutzer)

                NeuerBenutzer = UserSettData.NewRow
                NeuerBenutzer.Item(0) = NewUserNr
                NeuerBenutzer.Item(1) = 2
                NeuerBenutzer.Item(2) = "Form Skalierung Faktor"
                NeuerBenutzer.Item(3) = "1,0"
                UserSettData.Rows.Add(NeuerBenutzer)

                NeuerBenutzer = UserSettData.NewRow
                NeuerBenutzer.Item(0) = NewUserNr
                NeuerBenutzer.Item(1) = 3
                NeuerBenutzer.Item(2) = "Druckvorschau Zoomfaktor"
                NeuerBenutzer.Item(3) = "100"
                UserSettData.Rows.Add(NeuerBenutzer)

                NeuerBenutzer = UserSettData.NewRow
                NeuerBenutzer.Item(0) = NewUserNr
                NeuerBenutzer.Item(1) = 4
                NeuerBenutzer.Item(2) = "Auswahlart für Ausdrucke (1 = Neu, 0 = Standard)"
                NeuerBenutzer.Item(3) = "1"
                UserSettData.Rows.Add(NeuerBenutzer)

                NeuerBenutzer = UserSettData.NewRow
                NeuerBenutzer.Item(0) = NewUserNr
                NeuerBenutzer.Item(1) = 6
                NeuerBenutzer.Item(2) = "Tipps und Tricks Button anzeigen"
                NeuerBenutzer.Item(3) = "1"
                UserSettData.Rows.Add(NeuerBenutzer)

                BindingContext(UserSettData).EndCurrentEdit()
                UserSettCon.update()
            End If

        Catch ex As Exception
            err.ProgrammName = "hvwBenutzerStamm, in NeuerBenutzer"
            err.VbStandardFehler(ex)
        End Try
    End Sub
#Region "Objektsperre"

    ''' <summary>
    ''' Loads the current user's object locks, then lists each object of the current mandant, one
    ''' row per object with ObjNummer as item text, and checks the locked ones.
    ''' </summary>
    Private Sub CreateObjekteGrid()
        Try
            UserObjSperreSelect()

            ' Opens its own connection on the mandant path, disposed by Using once the query has
            ' run.
            Using myDBCon As New hvwDBCon.hvwDBConNET
                myDBCon.pfad = Info.HvDbPfadMand
                ObjData = myDBCon.abfrageAusführen("SELECT ObjNummer, ObjBezeichnung, ObjAnschrift, ObjPLZ, ObjOrt, ObjGueltigBisDatum  FROM ObjDaten ORDER BY ObjNummer;")
            End Using
            With lstObjekte
                .View = View.Details
                .GridLines = True
                ' Clears columns and items so a call for another user rebuilds the list from
                ' scratch.
                .Columns.Clear()
                .Items.Clear()
            End With

            For Each col As DataColumn In ObjData.Columns
                lstObjekte.Columns.Add(col.ToString)
            Next
            lstObjekte.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)

            For Each row As DataRow In ObjData.Rows
                Dim newItem = lstObjekte.Items.Add(If(row(0) IsNot Nothing, row(0).ToString(), String.Empty))
                For column = 1 To ObjData.Columns.Count - 1
                    newItem.SubItems.Add(If(row(column) IsNot Nothing, row(column).ToString(), String.Empty))
                    ' Setting Checked fires lstObjekte_ItemCheck and thus LockItem, which greys
                    ' the item; AddLockedToObjekt then returns early because the number is already
                    ' in gesperrteObj, so no row is written.
                    If gesperrteObj.Contains(row.Item("ObjNummer")) Then
                        newItem.Checked = True
                    End If
                Next
            Next
        Catch ex As Exception
            err.ProgrammName = "hvwBenutzerStamm, in CreateObjekteGrid"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' CurrentValue is the state before the click, so an item that was checked is being unchecked
    ''' and gets unlocked; a checked item means locked.
    ''' </summary>
    Private Sub lstObjekte_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles lstObjekte.ItemCheck
        Dim index As Integer = e.Index
        If e.CurrentValue = CheckState.Checked Then
            UnlockItem(index)
        Else
            LockItem(index)
        End If
    End Sub

    ''' <summary>
    ''' Marks the item as locked and stores the lock; the item text is the object number, converted
    ''' to Integer for the call.
    ''' </summary>
    Private Sub LockItem(ByVal index As Integer)
        lstObjekte.Items(index).ImageIndex = 0
        lstObjekte.Items(index).ForeColor = Color.LightGray
        AddLockedToObjekt(lstObjekte.Items(index).Text)
    End Sub

    ''' <summary>
    ''' Restores the normal look and removes the stored lock for the object number in the item text.
    ''' </summary>
    Private Sub UnlockItem(ByVal index As Integer)
        lstObjekte.Items(index).ForeColor = Color.Black
        lstObjekte.Items(index).ImageIndex = -1
        RemoveLockFromObjekt(lstObjekte.Items(index).Text)
    End Sub

    ''' <summary>
    ''' Fills userData and gesperrteObj with the locks of the user in SelUserNr for the current
    ''' mandant; with no user number or no locks the list is empty.
    ''' </summary>
    Private Sub UserObjSperreSelect()
        Try
            If SelUserNr.Text = "" Then
                gesperrteObj = New List(Of Integer)
                Exit Sub
            End If

            userData = userCon.abfrageAusführen("SELECT * FROM UserObjSperre WHERE UserNr = " & CInt(SelUserNr.Text) & _
                                        " AND UserMandant = " & Info.MandantNummer)

            If userData.Rows.Count = 0 Then
                gesperrteObj = New List(Of Integer)
                Exit Sub
            End If

            gesperrteObj = (From r As DataRow In userData.Rows
                 Select CInt(r.Item("UserObjektNrSperre"))
                 ).ToList()

        Catch ex As Exception
            err.ProgrammName = "hvwBenutzerStamm, in UserObjSperreSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a lock row for the object, saves it at once and records the number; the re-login hint
    ''' appears only the first time.
    ''' </summary>
    Private Sub AddLockedToObjekt(ByVal objNr As Integer)
        If gesperrteObj.Contains(objNr) Then Exit Sub       'Nicht doppelt speichern!

        Dim objekteData As DataRow = userData.newrow
        objekteData.Item("UserNr") = SelUserNr.Text
        objekteData.Item("UserMandant") = Info.MandantNummer
        objekteData.Item("UserObjektNrSperre") = objNr
        userData.Rows.Add(objekteData)

        BindingContext(userData).EndCurrentEdit()
        userCon.update()

        If Not gesperrteObj.Contains(objNr) Then
            gesperrteObj.Add(objNr)
        End If

        If Not HinweisObjSperre Then
            MsgBox("Änderungen werden erst wirksam, nachdem sich der Benutzer neu angemeldet hat.", vbInformation, "Hinweis")
            HinweisObjSperre = True
        End If
    End Sub

    ''' <summary>
    ''' Deletes the stored lock row for the object, saves, and removes the number from gesperrteObj;
    ''' with no matching row nothing happens.
    ''' </summary>
    Private Sub RemoveLockFromObjekt(ByVal objNr As Integer)
        Dim objekteData As DataRow()
        objekteData = userData.Select("UserNr = " & SelUserNr.Text & _
                                    " AND UserMandant = " & Info.MandantNummer & _
                                    " AND UserObjektNrSperre = " & objNr, "")

        If objekteData.Length = 0 Then Exit Sub

        objekteData(0).Delete()

        BindingContext(userData).EndCurrentEdit()
        userCon.update()

        Try
            ' SingleOrDefault returns the matching object number itself (0 if absent), so Remove
            ' deletes by value.
            Dim indexToRemove = gesperrteObj.SingleOrDefault(Function(r) r = objNr)
            gesperrteObj.Remove(indexToRemove)
            If Not HinweisObjSperre Then
                MsgBox("Änderungen werden erst wirksam, nachdem sich der Benutzer neu angemeldet hat.", vbInformation, "Hinweis")
                HinweisObjSperre = True
            End If

        Catch ex As Exception
            err.ProgrammName = "hvwBenutzerStamm, in RemoveLockFromObjekt"
            err.VbStandardFehler(ex)
        End Try
    End Sub

#End Region
End Class
