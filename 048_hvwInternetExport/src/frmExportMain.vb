Imports hvwDBCon
Imports hvwAllgError
Imports quariRa
Imports hvwZwInfo
Imports System.Net.FtpClient
Imports System.Security.Cryptography
Imports System.Text
Imports System.IO
Imports combit.ListLabel24


''' <summary>
''' Form that picks which addresses get web-portal accounts and exports them. The export copies
''' accounts, their object/unit links and their bookings into a remote ODBC database, uploads the
''' matching document folders by FTP and prints access letters for newly created accounts. Owner,
''' tenant and object tables are loaded once when the form opens and reused by every step of the
''' export.
''' </summary>
Public Class frmExportMain
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Each DataTable below is paired with its own hvwDBConNET. Load points all five connections at
    ''' the mandant database. IUData is both shown in the grid and written back through IUCon, so
    ''' rows added to or deleted from it are persisted by IUCon.update.
    ''' </summary>
    Dim AdrData As DataTable
    Dim AdrCon As hvwDBConNET = New hvwDBConNET
    Dim IUData As DataTable
    Dim IUCon As hvwDBConNET = New hvwDBConNET
    Dim HeCon As hvwDBConNET = New hvwDBConNET
    Dim BnCon As hvwDBConNET = New hvwDBConNET
    Dim OoCon As hvwDBConNET = New hvwDBConNET
    Dim OoData As DataTable
    Dim HeData As DataTable
    Dim BnData As DataTable

    ''' <summary>
    ''' Declared WithEvents so the upload progress and completion handlers further down receive its
    ''' events; it is passed to each FTP UploadFile call during the export.
    ''' </summary>
    Private WithEvents UploadClient As New System.Net.WebClient

    ''' <summary>
    ''' Sets up error reporting first so the Catch below can report through err. The connections
    ''' must get their paths before AdrGridSelect runs, because it queries through them at once.
    ''' </summary>
    Private Sub frmExportMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        err.DllName = "hvwInternetExport"
        err.init(Info)
        Try
            MenuBar.Visible = False
            ToolBar.Visible = False
            AdrCon.pfad = Info.HvDbPfadMand
            HeCon.pfad = Info.HvDbPfadMand
            BnCon.pfad = Info.HvDbPfadMand
            OoCon.pfad = Info.HvDbPfadMand
            IUCon.pfad = Info.HvDbPfadMand


            AdrGridSelect()

            ' With read-only rights for the internet export, nurLesen is applied to the whole form
            ' after the grids are filled.
            If Info.Zugriffsrecht.BnInternetExport = Zugriffsrechte.Berechtigung.Lesezugriff Then
                funktionen.nurLesen(Me)
            End If

            ' The empty-designer button is shown only to the user with number 0.
            cmdLeererDesigner.Visible = Info.UserNr = 0

        Catch ex As Exception
            err.ProgrammName = "frmExportMain, in FormLoad"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Loads all owner, tenant and object rows into the form-level tables. AdrGridSelect and the
    ''' export in cmdStarten both filter these cached tables, so the export sees the data as it was
    ''' when the form was opened.
    ''' </summary>
    Private Sub SelectAdresszugehörigkeiten()
        Try
            HeData = HeCon.abfrageAusführen("SELECT * FROM HauseigentümerDaten")
            BnData = BnCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten")
            OoData = OoCon.abfrageAusführen("SELECT * FROM ObjDaten")
        Catch ex As Exception
            err.ProgrammName = "frmExportMain, in SelectAdresszugehörigkeiten"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills both grids: grpInternetUsers with the existing portal users and grdAdressAuswahl with
    ''' addresses that still have no account. The owner/tenant tables must be loaded first, which is
    ''' why SelectAdresszugehörigkeiten is called at the start.
    ''' </summary>
    Private Sub AdrGridSelect()
        Try
            SelectAdresszugehörigkeiten()
            AdrData = AdrCon.abfrageAusführen("SELECT * FROM AdressStamm")
            IUData = IUCon.abfrageAusführen("SELECT * FROM Internet_Users")

            For Each row As DataRow In IUData.Rows
                Dim Zuordnungen As String = ""
                ' IUAdressNr is four licence digits, two mandant digits and four address digits,
                ' so Substring(6) keeps only the address part. Example: licence 123, mandant 5,
                ' address 42 give "0123050042", and Substring(6) yields "0042".
                Dim AdrNr As String = CStr(row.Item("IUAdressNr")).Substring(6)
                Dim Adressrows As DataRow()
                Adressrows = HeData.Select("AdrNr = " & AdrNr)
                If Adressrows.Count > 0 Then
                    For Each Adressrow As DataRow In Adressrows
                        ' Each owner link is appended as a fixed-width label. Example: HeObjNr 12
                        ' and HeHeNr 3 give "HE 00012 / 0003; ".
                        Zuordnungen = Zuordnungen & "HE " & Format(Adressrow.Item("HeObjNr"), "00000") & " / " & Format(Adressrow.Item("HeHeNr"), "0000") & "; "
                    Next
                End If
                Adressrows = BnData.Select("AdrNr = " & AdrNr)
                If Adressrows.Count > 0 Then
                    For Each Adressrow As DataRow In Adressrows
                        ' Tenant links add the unit number. Example: object 12, unit 4, tenant 1
                        ' give "BN 00012 / 0004 / 01; ".
                        Zuordnungen = Zuordnungen & "BN " & Format(Adressrow.Item("BnObjNr"), "00000") & " / " & Format(Adressrow.Item("BnBeNr"), "0000") & " / " & Format(Adressrow.Item("BnBnNr"), "00") & "; "
                    Next
                End If
                ' The last cell is False for users that already existed. cmdStarten prints letters
                ' only for rows where this cell is True, which Button1_Click sets for accounts
                ' created in this session.
                grpInternetUsers.Rows.Add({row.Item("IUAdressNr"), row.Item("IUPasswort"), row.Item("IUName"), Zuordnungen, False})
            Next


            For Each row As DataRow In AdrData.Rows
                Dim hatZuordnungen As Boolean = False
                Dim Zuordnungen As String = ""

                ' UCase makes the check case-insensitive, so any address whose name contains
                ' "leer" in any casing is left out of the selection grid.
                If UCase(row.Item("AdrName")).Contains("LEER") Then
                    Continue For
                End If

                Dim Internetrows As DataRow()
                ' Builds the same ten-digit user number as Button1_Click. If an account already
                ' exists for the address, the address is skipped.
                Internetrows = IUData.Select("IUAdressNr = " & Format(Info.LizenzNummer, "0000") & Format(Info.MandantNummer, "00") & Format(CInt(row.Item("AdrNummer")), "0000"))
                If Internetrows.Count > 0 Then
                    Continue For
                End If

                Dim Adressrows As DataRow()
                Adressrows = HeData.Select("AdrNr = " & row.Item("AdrNummer"))
                If Adressrows.Count > 0 Then
                    hatZuordnungen = True
                    For Each Adressrow As DataRow In Adressrows
                        Zuordnungen = Zuordnungen & "HE " & Format(Adressrow.Item("HeObjNr"), "00000") & " / " & Format(Adressrow.Item("HeHeNr"), "0000") & "; "
                    Next
                End If
                Adressrows = BnData.Select("AdrNr = " & row.Item("AdrNummer"))
                If Adressrows.Count > 0 Then
                    hatZuordnungen = True
                    For Each Adressrow As DataRow In Adressrows
                        Zuordnungen = Zuordnungen & "BN " & Format(Adressrow.Item("BnObjNr"), "00000") & " / " & Format(Adressrow.Item("BnBeNr"), "0000") & " / " & Format(Adressrow.Item("BnBnNr"), "00") & "; "
                    Next
                End If

                ' Addresses with neither an owner nor a tenant link have nothing to publish and
                ' are not listed.
                If hatZuordnungen Then
                    grdAdressAuswahl.Rows.Add({row.Item("AdrNummer"), row.Item("AdrName"), Zuordnungen})
                End If
            Next
        Catch ex As Exception
            err.ProgrammName = "frmExportMain, in AdrGridSelect"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Creates one portal account for each selected address and moves it from the selection grid to
    ''' the user grid.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles cmdHinzufügen.Click
        Try
            If grdAdressAuswahl.SelectedRows.Count = 0 Then
                Exit Sub
            End If
            For Each row As DataGridViewRow In grdAdressAuswahl.SelectedRows
                Dim AdrNr As String = row.Cells(0).Value
                Dim AdrName As String = row.Cells(1).Value
                Dim Zuordnungen As String = row.Cells(2).Value
                ' A non-numeric address number ends the whole handler, so selected rows after it
                ' are not processed.
                If Not IsNumeric(AdrNr) Then
                    Exit Sub
                End If
                ' Example: licence 123, mandant 5 and address "42" give "0123050042", which
                ' becomes the login name.
                Dim IUNummer As String = Format(Info.LizenzNummer, "0000") & Format(Info.MandantNummer, "00") & Format(CInt(AdrNr), "0000")
                Dim IUPass As String = PasswortGenerator()

                ' The plain password stays visible in the grid, and the True flag marks the row
                ' for a printed letter in cmdStarten.
                grpInternetUsers.Rows.Add({IUNummer, IUPass, AdrName, Zuordnungen, True})
                Dim newrow As DataRow = IUData.NewRow
                With newrow
                    .Item("IUAdressNr") = IUNummer
                    .Item("IUPasswort") = IUPass
                    .Item("IUName") = AdrName
                End With
                IUData.Rows.Add(newrow)
                ' Called once for each added row, so every new account is handed to IUCon right
                ' away rather than at the end of the loop.
                IUCon.update()
                grdAdressAuswahl.Rows.Remove(row)
            Next
        Catch ex As Exception
            err.ProgrammName = "frmExportMain, in cmdHinzufügen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a password of Length characters, 8 by default, from the 62 letters and digits. It
    ''' uses the cryptographic random generator rather than Random.
    ''' </summary>
    Private Function PasswortGenerator(Optional ByVal Length As Integer = 8) As String
        Dim objr As RandomNumberGenerator = RandomNumberGenerator.Create()
        Dim str As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz" & "0123456789"
        Dim sb As StringBuilder = New StringBuilder()
        Dim buffer(3) As Byte
        For i As Integer = 1 To Length
            objr.GetBytes(buffer)
            ' Four random bytes are read as an unsigned 32-bit number and reduced modulo 62 to an
            ' index into str. Example: a value of 100 gives 100 Mod 62 = 38, which selects the
            ' lowercase 'm' (A–Z are 0–25 and a–z are 26–51).
            Dim x As Integer = CInt(BitConverter.ToUInt32(buffer, 0) Mod CUInt(str.Length))
            sb.Append(str.Substring(x, 1))
        Next

        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Reverses Button1_Click. The account row leaves the user grid and IUData, and the address
    ''' goes back into the selection grid.
    ''' </summary>
    Private Sub cmdEntfernen_Click(sender As Object, e As EventArgs) Handles cmdEntfernen.Click
        Try
            If grpInternetUsers.SelectedRows.Count = 0 Then
                Exit Sub
            End If
            For Each row As DataGridViewRow In grpInternetUsers.SelectedRows
                ' Substring(6) strips the licence and mandant digits. CInt at the re-add turns
                ' "0042" back into 42, so the selection grid sorts numerically.
                Dim IUNr As String = CStr(row.Cells(0).Value).Substring(6)
                Dim IUName As String = row.Cells(2).Value
                Dim IUZuordnung As String = row.Cells(3).Value
                grpInternetUsers.Rows.Remove(row)

                Dim datarows As DataRow()
                ' The filter uses the full ten-digit user number still held in the removed grid
                ' row. The row is deleted only if it is found in IUData.
                datarows = IUData.Select("IUAdressNr = " & row.Cells(0).Value)
                If datarows.Count > 0 Then
                    datarows(0).Delete()
                    IUCon.update()
                End If

                grdAdressAuswahl.Rows.Add({CInt(IUNr), IUName, IUZuordnung})
            Next

            ' Re-sorting puts the returned address back in address-number order among the others.
            grdAdressAuswahl.Sort(colAdrNr, System.ComponentModel.ListSortDirection.Ascending)


        Catch ex As Exception
            err.ProgrammName = "frmExportMain, in cmdEntfernen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the full export: reads the settings, empties and refills the three remote tables,
    ''' uploads the document folders and prints letters. Every step reports through lblProgress and
    ''' Application.DoEvents.
    ''' </summary>
    Private Sub cmdStarten_Click(sender As Object, e As EventArgs) Handles cmdStarten.Click
        ' DoEvents keeps the form responsive during the run, so a second click could re-enter this
        ' handler. The flag turns such clicks away until Finally clears it.
        If inDruckVerarbeitung Then
            Exit Sub
        End If
        ' Created before the Try so that Finally always has a connection object to dispose, even
        ' if a step fails before the real connection is built.
        Dim com As New Odbc.OdbcConnection
        Try
            inDruckVerarbeitung = True
            lblProgress.Text = "Beginne Verarbeitung..."
            Application.DoEvents()

            Dim settings As New hvwDBCon.hvwDBConNET
            lblProgress.Text = "Verbinde zu Datenbankserver..."
            Application.DoEvents()
            settings.pfad = Info.HvDbPfadAllg
            Dim settingData As DataTable = settings.abfrageAusführen("SELECT * FROM InternetExportSettings")

            ' Only the first settings row is used. If the settings table is empty, indexing
            ' Rows(0) throws and the outer Catch reports it.
            Dim SQLProvider As String = settingData.Rows(0).Item("IESQLProvider")
            Dim SQLHost As String = settingData.Rows(0).Item("IESQLHost")
            Dim SQLPort As String = settingData.Rows(0).Item("IESQLPort")
            Dim SQLUser As String = settingData.Rows(0).Item("IESQLUser")
            ' The database and FTP passwords are stored encrypted in the settings and are
            ' decrypted through funktionen.Decrypter just before use.
            Dim SqlPasswort As String = funktionen.Decrypter(settingData.Rows(0).Item("IESQLPasswort"))
            Dim SQLDatabase As String = settingData.Rows(0).Item("IESQLDatabase")

            Dim ConnString As String = BuildConnectionString(SQLProvider, SQLHost, SQLPort, SQLUser, SqlPasswort, SQLDatabase)
            ' An empty string means BuildConnectionString found at least one of the six settings
            ' blank. Exit Sub here still runs the Finally block, so the busy flag is reset.
            If ConnString = "" Then
                lblProgress.Text = "Fehler beim Verbinden zum Datenbankserver."
                Application.DoEvents()
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurden keine gültigen Einstellungen für den Datenbankserver gefunden.", ToolTipIcon.Info)
                Exit Sub
            End If

            com = New Odbc.OdbcConnection(ConnString)
            ' A connection failure gets its own message box and ends the export before any remote
            ' data is touched.
            Try
                com.Open()

            Catch ex As Exception
                MsgBox("Fehler bei der Verbindung zum Datenbank-Server:" & vbNewLine & ex.Message, MsgBoxStyle.Critical, "Fehler")
                lblProgress.Text = "Fehler bei der Verbindung zum Datenbank-Server..."
                Application.DoEvents()
                Exit Sub
            End Try

            ' The remote user and link tables are emptied by loading them, marking every row
            ' Deleted and sending the changes. The same adapters and DataSets are then reused for
            ' the inserts further down.
            lblProgress.Text = "Vorlöschen von Benutzerdaten..."
            Application.DoEvents()
            ' Internet_Users leeren
            Dim dataAdapterIU = New Odbc.OdbcDataAdapter("SELECT * FROM internet_users", com)
            ' The command builder produces the INSERT, UPDATE and DELETE statements from the
            ' SELECT. This needs the table to expose a primary key.
            Dim commandBuilderIU = New Odbc.OdbcCommandBuilder(dataAdapterIU)
            Dim DataSetIU = New DataSet("internet_users")
            dataAdapterIU.Fill(DataSetIU, "internet_users")
            ' With OverwriteChanges the generated UPDATE and DELETE match rows by key only, not by
            ' every original column value.
            commandBuilderIU.ConflictOption = ConflictOption.OverwriteChanges
            dataAdapterIU.UpdateCommand = commandBuilderIU.GetUpdateCommand
            dataAdapterIU.InsertCommand = commandBuilderIU.GetInsertCommand
            dataAdapterIU.DeleteCommand = commandBuilderIU.GetDeleteCommand
            Dim dataTableIU As DataTable = DataSetIU.Tables(0)
            ' Delete only marks rows that were loaded by Fill, so the row count stays the same
            ' during the loop and the index stays valid.
            For i As Integer = 0 To dataTableIU.Rows.Count - 1
                If i = dataTableIU.Rows.Count Then
                    Exit Sub
                End If
                dataTableIU.Rows(i).Delete()
            Next
            ' After Update, the deleted rows are accepted and removed from dataTableIU. The same
            ' table then holds only the new rows added later.
            dataAdapterIU.Update(DataSetIU, "internet_users")

            lblProgress.Text = "Vorlöschen von Verknüpfungen..."
            Application.DoEvents()
            ' Internet_Userbestandseinheiten leeren
            Dim dataAdapterIUB = New Odbc.OdbcDataAdapter("SELECT * FROM internet_userbestandseinheiten", com)
            Dim commandBuilderIUB = New Odbc.OdbcCommandBuilder(dataAdapterIUB)
            Dim DataSetIUB = New DataSet("internet_userbestandseinheiten")
            dataAdapterIUB.Fill(DataSetIUB, "internet_userbestandseinheiten")
            commandBuilderIUB.ConflictOption = ConflictOption.OverwriteChanges
            dataAdapterIUB.UpdateCommand = commandBuilderIUB.GetUpdateCommand
            dataAdapterIUB.InsertCommand = commandBuilderIUB.GetInsertCommand
            dataAdapterIUB.DeleteCommand = commandBuilderIUB.GetDeleteCommand
            Dim dataTableIUB As DataTable = DataSetIUB.Tables(0)
            For i As Integer = 0 To dataTableIUB.Rows.Count - 1
                If i = dataTableIUB.Rows.Count Then
                    Exit Sub
                End If
                dataTableIUB.Rows(i).Delete()
            Next
            dataAdapterIUB.Update(DataSetIUB, "internet_userbestandseinheiten")
            lblProgress.Text = "Vorlöschen von Buchungen..."
            Application.DoEvents()
            ' Internet_buchungen leeren
            Dim dataAdapterIB = New Odbc.OdbcDataAdapter("DELETE FROM internet_buchungen", com)
            ' Fill executes the DELETE statement directly on the server; it returns no rows. This
            ' empties internet_buchungen without loading its contents.
            dataAdapterIB.Fill(New DataSet)
            ' The table is then selected again, now empty, so the command builder and dataTableIB
            ' get its schema for the inserts.
            dataAdapterIB = New Odbc.OdbcDataAdapter("SELECT * FROM internet_buchungen", com)
            Dim commandBuilderIB = New Odbc.OdbcCommandBuilder(dataAdapterIB)
            Dim DataSetIB = New DataSet("internet_buchungen")
            dataAdapterIB.Fill(DataSetIB, "internet_buchungen")
            commandBuilderIB.ConflictOption = ConflictOption.OverwriteChanges
            dataAdapterIB.UpdateCommand = commandBuilderIB.GetUpdateCommand
            dataAdapterIB.InsertCommand = commandBuilderIB.GetInsertCommand
            dataAdapterIB.DeleteCommand = commandBuilderIB.GetDeleteCommand
            Dim dataTableIB As DataTable = DataSetIB.Tables(0)
            ' On the already emptied table this loop has no rows to mark, and the Update that
            ' follows sends nothing.
            For i As Integer = 0 To dataTableIB.Rows.Count - 1
                If i = dataTableIB.Rows.Count Then
                    Exit Sub
                End If
                dataTableIB.Rows(i).Delete()
            Next
            dataAdapterIB.Update(DataSetIB, "internet_buchungen")

            lblProgress.Text = "Überspielen von Benutzerdaten..."
            Application.DoEvents()
            ' Reloads the local users, so accounts added or removed in this session are exported
            ' as they now stand in the database.
            IUData = IUCon.abfrageAusführen("SELECT * FROM Internet_Users")
            ' UIDs are numbered from 1 in the order of the local rows. This works because the
            ' remote table was emptied just before.
            Dim larlarmicnr As Long = 1
            progBar.Value = 0
            progBar.Maximum = IUData.Rows.Count
            Application.DoEvents()
            For Each row As DataRow In IUData.Rows
                Dim newrow As DataRow = dataTableIU.NewRow
                With newrow
                    .Item("UID") = larlarmicnr
                    .Item("username") = row.Item("IUAdressNr")
                    ' The remote side gets only the lowercase hex MD5 of the trimmed password, for
                    ' example a 32-character string such as "0a1b…", never the plain text.
                    .Item("pwd") = LCase(MD5StringHash(Trim(row.Item("IUPasswort"))))
                    .Item("bname") = row.Item("IUName")
                End With
                dataTableIU.Rows.Add(newrow)
                larlarmicnr += 1
                progBar.PerformStep()
                Application.DoEvents()
            Next
            ' All new user rows are sent in a single Update after the loop.
            dataAdapterIU.Update(DataSetIU, "internet_users")

            lblProgress.Text = "Überspielen von Verknüpfungsdaten..."
            Application.DoEvents()
            progBar.Value = 0
            progBar.Maximum = IUData.Rows.Count
            Application.DoEvents()
            For Each row As DataRow In IUData.Rows
                Dim UserNr As String = row.Item("IUAdressNr")
                ' CInt drops leading zeros, so "0042" becomes 42. The filters below then compare
                ' plain numbers.
                Dim AdrNr As String = CInt(UserNr.Substring(6))
                lblProgress.Text = "Überspielen von Verknüpfungsdaten... AdrNr: " & AdrNr
                Application.DoEvents()

                Dim Rows As DataRow()
                Rows = HeData.Select("AdrNr = " & AdrNr)
                If Rows.Count > 0 Then
                    For Each Hausrow As DataRow In Rows
                        Dim ObjNr As String = Hausrow.Item("HeObjNr")
                        ' Owner links have no unit number, so the fixed text "HE" fills the be
                        ' column. The FTP path uses the same text.
                        Dim BeNr As String = "HE"
                        Dim BnNr As String = Hausrow.Item("HeHeNr")
                        ' The object address is looked up in the cached object table. If the
                        ' object is missing, the link is still written, with an empty address.
                        Dim ObjDatenRows As DataRow() = OoData.Select("ObjNummer = " & ObjNr)
                        Dim newrow As DataRow = dataTableIUB.NewRow
                        With newrow
                            .Item("username") = UserNr
                            .Item("o") = ObjNr
                            .Item("be") = BeNr
                            .Item("bn") = BnNr
                            Dim Adresse As String
                            If ObjDatenRows.Count = 0 Then
                                Adresse = ""
                            Else
                                ' Owner address format: street, then postal code and town,
                                ' separated as "street, plz town".
                                Adresse = ObjDatenRows(0).Item("ObjAnschrift") & ", " & ObjDatenRows(0).Item("ObjPlz") & " " & ObjDatenRows(0).Item("ObjOrt")
                            End If
                            .Item("anschrift") = Trim(Adresse)
                        End With
                        dataTableIUB.Rows.Add(newrow)
                    Next
                End If

                Rows = BnData.Select("AdrNr = " & AdrNr)
                If Rows.Count > 0 Then
                    For Each Bestandnehmerrow As DataRow In Rows
                        Dim ObjNr As String = Bestandnehmerrow.Item("BnObjNr")
                        Dim BeNr As String = Bestandnehmerrow.Item("BnBeNr")
                        Dim BnNr As String = Bestandnehmerrow.Item("BnBnNr")
                        Dim ObjDatenRows = OoData.Select("ObjNummer = " & ObjNr)
                        Dim newrow As DataRow = dataTableIUB.NewRow
                        With newrow
                            .Item("username") = UserNr
                            .Item("o") = ObjNr
                            .Item("be") = BeNr
                            .Item("bn") = BnNr
                            Dim Adresse As String
                            If ObjDatenRows.Count = 0 Then
                                Adresse = ""
                            Else
                                ' Tenant links add the unit to the address: "street, Bestandseinh.
                                ' 4, plz town" for unit 4.
                                Adresse = ObjDatenRows(0).Item("ObjAnschrift") & ", Bestandseinh. " & BeNr & ", " & ObjDatenRows(0).Item("ObjPlz") & " " & ObjDatenRows(0).Item("ObjOrt")
                            End If
                            .Item("anschrift") = Trim(Adresse)
                        End With
                        dataTableIUB.Rows.Add(newrow)
                    Next
                End If

                progBar.PerformStep()
                Application.DoEvents()
            Next
            ' All link rows for every user are sent in one Update.
            dataAdapterIUB.Update(DataSetIUB, "internet_userbestandseinheiten")


            lblProgress.Text = "Überspielen von Buchungen..."
            Application.DoEvents()
            ' Bookings are read directly from the mandant database per owner or tenant, not from a
            ' cached table.
            Dim Hausverwaltung As New hvwDBCon.hvwDBConNET
            Hausverwaltung.pfad = Info.HvDbPfadMand
            For Each row As DataRow In IUData.Rows
                Dim UserNr As String = row.Item("IUAdressNr")
                Dim AdrNr As String = CInt(UserNr.Substring(6))

                Dim IUBRows As DataRow()
                IUBRows = HeData.Select("AdrNr = " & AdrNr)
                If IUBRows.Count > 0 Then
                    For Each Hausrow As DataRow In IUBRows
                        Dim ObjNr As String = Hausrow.Item("HeObjNr")
                        Dim BeNr As String = "HE"
                        Dim BnNr As String = Hausrow.Item("HeHeNr")
                        ' CLng turns the string values back into numbers for the SQL text. A
                        ' non-numeric value throws and ends the export through the outer Catch.
                        Dim Buchungen As DataTable = Hausverwaltung.abfrageAusführen("SELECT * FROM HeBuchungen WHERE HbObjNr = " & CLng(ObjNr) & " AND HbHeNr = " & CLng(BnNr))

                        ' The progress bar restarts for each owner or tenant and counts that
                        ' unit's bookings.
                        progBar.Value = 0
                        progBar.Maximum = Buchungen.Rows.Count
                        lblProgress.Text = "Überspielen von Buchungen... Hauseigentümer " & ObjNr & "/" & BnNr
                        Application.DoEvents()

                        For Each BuchungsRow As DataRow In Buchungen.Rows
                            Dim newrow As DataRow = dataTableIB.NewRow
                            With newrow
                                .Item("BbObjNr") = ObjNr
                                .Item("BbBeNr") = BeNr
                                .Item("BbBnNr") = BnNr
                                .Item("BbDatum") = BuchungsRow.Item("HbDatum")
                                .Item("BbBelegNr") = BuchungsRow.Item("HbBelegNr")
                                .Item("BbNr") = BuchungsRow.Item("HbNr")
                                .Item("BbBetrag") = BuchungsRow.Item("HbBetrag")
                                .Item("BbSH") = BuchungsRow.Item("HbSH")
                                .Item("BbText1") = BuchungsRow.Item("HbText1")
                                .Item("BbText2") = BuchungsRow.Item("HbText2")
                                .Item("BbGegKontoNr") = BuchungsRow.Item("HbGegKontoNr")
                                .Item("BbJournalNr") = BuchungsRow.Item("HbJournalNr")
                                .Item("BbJournalPlazierungNr") = BuchungsRow.Item("HbJournalPlazierungNr")
                                .Item("BbSHVorzeichen") = BuchungsRow.Item("HbSHVorzeichen")
                                .Item("BbArt") = BuchungsRow.Item("HbArt")
                                ' Owner bookings are written into the same Bb-named columns as
                                ' tenant bookings. Herkunft is set to 0 here, while tenant
                                ' bookings keep their own value.
                                .Item("BbHerkunft") = 0
                                .Item("BbAusgabeNr") = BuchungsRow.Item("HbAusgabeNr")
                                .Item("BbKorrKz") = 0
                            End With
                            dataTableIB.Rows.Add(newrow)
                            progBar.PerformStep()
                            Application.DoEvents()
                        Next
                    Next

                End If

                IUBRows = BnData.Select("AdrNr = " & AdrNr)
                If IUBRows.Count > 0 Then
                    For Each Bestandnehmerrow As DataRow In IUBRows
                        Dim ObjNr As String = Bestandnehmerrow.Item("BnObjNr")
                        Dim BeNr As String = Bestandnehmerrow.Item("BnBeNr")
                        Dim BnNr As String = Bestandnehmerrow.Item("BnBnNr")
                        ' Tenant bookings are selected by object, unit and tenant number together.
                        Dim Buchungen As DataTable = Hausverwaltung.abfrageAusführen("SELECT * FROM BestandnehmerBuchungen WHERE BbObjNr = " & CLng(ObjNr) & " AND BbBeNr = " & CLng(BeNr) & " AND BbBnNr = " & CLng(BnNr))

                        progBar.Value = 0
                        progBar.Maximum = Buchungen.Rows.Count
                        lblProgress.Text = "Überspielen von Buchungen... Bestandnehmer " & ObjNr & "/" & BeNr & "/" & BnNr
                        Application.DoEvents()

                        For Each BuchungsRow As DataRow In Buchungen.Rows
                            Dim newrow As DataRow = dataTableIB.NewRow
                            With newrow
                                .Item("BbObjNr") = ObjNr
                                .Item("BbBeNr") = BeNr
                                .Item("BbBnNr") = BnNr
                                .Item("BbDatum") = BuchungsRow.Item("BbDatum")
                                .Item("BbBelegNr") = BuchungsRow.Item("BbBelegNr")
                                .Item("BbNr") = BuchungsRow.Item("BbNr")
                                .Item("BbBetrag") = BuchungsRow.Item("BbBetrag")
                                .Item("BbSH") = BuchungsRow.Item("BbSH")
                                .Item("BbText1") = BuchungsRow.Item("BbText1")
                                .Item("BbText2") = BuchungsRow.Item("BbText2")
                                .Item("BbGegKontoNr") = BuchungsRow.Item("BbGegKontoNr")
                                .Item("BbJournalNr") = BuchungsRow.Item("BbJournalNr")
                                .Item("BbJournalPlazierungNr") = BuchungsRow.Item("BbJournalPlazierungNr")
                                .Item("BbSHVorzeichen") = BuchungsRow.Item("BbSHVorzeichen")
                                .Item("BbArt") = BuchungsRow.Item("BbArt")
                                .Item("BbHerkunft") = BuchungsRow.Item("BbHerkunft")
                                .Item("BbAusgabeNr") = BuchungsRow.Item("BbAusgabeNr")
                                ' BbKorrKz is always exported as 0, for owners and tenants alike.
                                .Item("BbKorrKz") = 0
                            End With
                            dataTableIB.Rows.Add(newrow)
                            progBar.PerformStep()
                            Application.DoEvents()
                        Next
                    Next

                End If


            Next

            ' Nothing reaches internet_buchungen until this single Update; a failure before it
            ' leaves the remote table empty.
            dataAdapterIB.Update(DataSetIB, "internet_buchungen")


            lblProgress.Text = "Verbinden zum FTP-Server..."
            Application.DoEvents()
            ' FTP host, user and encrypted password come from the same first settings row as the
            ' database settings.
            Dim Host As String = settingData.Rows(0).Item("IEHost")
            Dim User As String = settingData.Rows(0).Item("IEUser")
            Dim Pass As String = funktionen.Decrypter(settingData.Rows(0).Item("IEPasswort"))

            ' FTP logging goes both to the console and to a file in the data path.
            Dim ftpS As New FTP(Host, User, Pass)
            ftpS.LogToConsole()
            ftpS.LogToFile(funktionen.getDatPath() & "InternetExport_FTPLog.txt")
            ' An FTP connection failure stops the export after the database part is already done.
            ' Finally still clears the busy flag.
            Try
                ftpS.Connect()
            Catch ex As Exception
                MsgBox("Fehler bei der Verbindung zum FTP-Server:" & vbNewLine & ex.Message, MsgBoxStyle.Critical, "Fehler")
                lblProgress.Text = "Fehler bei der Verbindung zum FTP-Server..."
                Application.DoEvents()
                Exit Sub
            End Try

            ' The local document root for this mandant; subfolders below it are mirrored one to
            ' one on the server.
            Dim DokVerzeichnis As String = funktionen.getDokPath() & Info.MandantNummer
            lblProgress.Text = "Überspielen von Dateien..."
            Application.DoEvents()
            Try
                ftpS.CreateDirectory("/HVW", True)
            Catch ex As Exception
                MsgBox("Fehler beim Erstellen eines Ordners am FTP-Server:" & vbNewLine & ex.Message, MsgBoxStyle.Critical, "Fehler")
                lblProgress.Text = "Fehler bei der Verbindung zum FTP-Server..."
                Application.DoEvents()
                Exit Sub
            End Try
            ' Server layout is /HVW/<mandant>/<object>/<unit or HE>/<tenant or owner number>.
            ftpS.CreateDirectory("/HVW/" & Info.MandantNummer, True)
            Dim ZielVerzeichnis As String = "/HVW/" & Info.MandantNummer


            Dim Unterverzeichnis As String = ""
            Dim ZielVerzeichnisVoll As String = ""
            Dim DokVerzeichnisVoll As String = ""


            For Each row As DataRow In IUData.Rows
                Dim UserNr As String = row.Item("IUAdressNr")
                Dim AdrNr As String = CInt(UserNr.Substring(6))

                Dim IUBRows As DataRow()
                IUBRows = HeData.Select("AdrNr = " & AdrNr)
                If IUBRows.Count > 0 Then
                    For Each Hausrow As DataRow In IUBRows
                        Dim ObjNr As String = Hausrow.Item("HeObjNr")
                        Dim BeNr As String = "HE"
                        Dim BnNr As String = Hausrow.Item("HeHeNr")

                        ' Example: mandant 5, owner 3 of object 12 give the subpath "/12/HE/3", so
                        ' the target is "/HVW/5/12/HE/3".
                        Unterverzeichnis = "/" & ObjNr & "/" & BeNr & "/" & BnNr
                        ZielVerzeichnisVoll = ZielVerzeichnis & Unterverzeichnis
                        ftpS.CreateDirectory(ZielVerzeichnisVoll, True)

                        DokVerzeichnisVoll = DokVerzeichnis & Unterverzeichnis
                        ' A unit without a local folder still gets its server folder. GetFiles
                        ' lists only the files directly in the folder, so subfolders are not
                        ' uploaded.
                        If Directory.Exists(DokVerzeichnisVoll) Then
                            Dim Verzeichnisinfo As New System.IO.DirectoryInfo(DokVerzeichnisVoll)
                            Dim eigeDateien As System.IO.FileInfo() = Verzeichnisinfo.GetFiles()
                            For Each Datei As System.IO.FileInfo In eigeDateien
                                ftpS.UploadFile(UploadClient, Datei.FullName, ZielVerzeichnisVoll & "/" & Datei.Name, False)
                            Next
                        End If
                    Next

                End If

                IUBRows = BnData.Select("AdrNr = " & AdrNr)
                If IUBRows.Count > 0 Then
                    For Each Bestandnehmerrow As DataRow In IUBRows
                        Dim ObjNr As String = Bestandnehmerrow.Item("BnObjNr")
                        Dim BeNr As String = Bestandnehmerrow.Item("BnBeNr")
                        Dim BnNr As String = Bestandnehmerrow.Item("BnBnNr")

                        Unterverzeichnis = "/" & ObjNr & "/" & BeNr & "/" & BnNr
                        ZielVerzeichnisVoll = ZielVerzeichnis & Unterverzeichnis
                        ftpS.CreateDirectory(ZielVerzeichnisVoll, True)

                        DokVerzeichnisVoll = DokVerzeichnis & Unterverzeichnis
                        If Directory.Exists(DokVerzeichnisVoll) Then
                            Dim Verzeichnisinfo As New System.IO.DirectoryInfo(DokVerzeichnisVoll)
                            Dim eigeDateien As System.IO.FileInfo() = Verzeichnisinfo.GetFiles()
                            For Each Datei As System.IO.FileInfo In eigeDateien
                                ftpS.UploadFile(UploadClient, Datei.FullName, ZielVerzeichnisVoll & "/" & Datei.Name, False)
                            Next
                        End If
                    Next
                End If

            Next


            Label_UploadCompleted.Visible = False


            ' Table bound to List & Label for the access letters. Its name "Tabelle" must match
            ' the name passed to SetDataBinding.
            Dim ÜbergabeTabelle As New DataTable("Tabelle")
            With ÜbergabeTabelle.Columns
                .Add("User")
                .Add("Passwort")
                .Add("Anschrift")
                .Add("Anrede")
            End With
            Dim ÜbergabeTabelleEinzel As New DataTable("Tabelle")
            With ÜbergabeTabelleEinzel.Columns
                .Add("User")
                .Add("Passwort")
                .Add("Anschrift")
                .Add("Anrede")
            End With

            For Each Row As DataGridViewRow In grpInternetUsers.Rows
                ' Only users created in this session, flagged True in Button1_Click, get a letter.
                ' Users loaded at startup are skipped.
                If Row.Cells(4).Value = False Then
                    Continue For
                End If

                Dim UserNr As String = Row.Cells(0).Value
                ' The address number is derived from the user number the same way as in the export
                ' loops, for example "0123050042" becomes 42.
                Dim AdrNr As String = CInt(UserNr.Substring(6))
                Dim Passwort As String = Row.Cells(1).Value
                Dim Name As String = Row.Cells(2).Value
                Dim rowEinzel As DataRow = ÜbergabeTabelle.NewRow
                With rowEinzel
                    .Item("User") = UserNr
                    .Item("Passwort") = Passwort
                    ' Anschrift and Anrede are built by funktionen from the address number. The
                    ' salutation is followed by the name unless funktionen.KeinNameNachAnrede is
                    ' set.
                    .Item("Anschrift") = funktionen.getAdresse(AdrNr, Info, False, False)
                    Dim Anrede As String = funktionen.AnredeBildenAdrNr(Info, AdrNr, True)
                    If Not funktionen.KeinNameNachAnrede Then
                        .Item("Anrede") = Anrede & " " & funktionen.getAdressName(AdrNr, Info, False, False, False)
                    Else
                        .Item("Anrede") = Anrede
                    End If
                End With
                ÜbergabeTabelle.Rows.Add(rowEinzel)

            Next
            ' Printing is set up only if at least one letter row exists; otherwise the run ends
            ' without showing the print dialog.
            If ÜbergabeTabelle.Rows.Count > 0 Then
                Dim HVName As String = ""
                Dim MandantenTab As DataTable = funktionen.MandSelect(Info)
                ' The management name is built from up to three mandant name lines. Null lines are
                ' skipped, and each line present is followed by a line break.
                With MandantenTab.Rows(0)
                    If Not IsDBNull(.Item("MandName")) Then
                        HVName += .Item("MandName") & vbNewLine
                    End If
                    If Not IsDBNull(.Item("MandName2")) Then
                        HVName += .Item("MandName2") & vbNewLine
                    End If
                    If Not IsDBNull(.Item("MandName3")) Then
                        HVName += .Item("MandName3") & vbNewLine
                    End If
                End With
                ' The letter table and the variables InternetSeite and Hausverwaltung are what the
                ' Ausgabe.lst template can use.
                Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")
                Info.ListLabel.Variables.Add("InternetSeite", settingData.Rows(0).Item("IEWebpage"))
                Info.ListLabel.Variables.Add("Hausverwaltung", HVName)

                Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Ausgabe.lst"

                Info.ListLabel.AutoShowSelectFile = False
                Info.ListLabel.AutoShowSelectFile = False
                Application.DoEvents()

                ' List & Label is set to normal printing without its own file or options dialogs.
                ' The settings are made before hvwPrintDialog, which receives Info, is shown.
                Info.ListLabel.AutoDestination = LlPrintMode.Normal
                lblProgress.Text = "Druckerauswahl..."
                Info.ListLabel.AutoShowPrintOptions = False
                progBar.PerformStep()
                Application.DoEvents()

                lblProgress.Text = "Starte Druckvorgang..."

                hvwPrinter = New hvwPrintDialog
                hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
                hvwPrinter.ShowDialog()

            End If

            ' Forces the bar to full, since the step count does not match the maximum set last.
            lblProgress.Text = "Verarbeitung beendet."
            progBar.Value = progBar.Maximum
            Application.DoEvents()

        Catch ex As Exception
            err.ProgrammName = "frmExportMain, in cmdStarten"
            err.VbStandardFehler(ex)
            lblProgress.Text = "Fehler während Verarbeitung..."
            Application.DoEvents()
        Finally
            ' Runs on every exit path, including the early Exit Sub calls, so the ODBC connection
            ' is released and a new export can start.
            com.Dispose()
            inDruckVerarbeitung = False
        End Try
    End Sub

    ''' <summary>
    ''' Module-level letter tables used only by the empty designer. BuildTabelle creates them with
    ''' the same four columns as the export's letter table.
    ''' </summary>
    Private ÜbergabeTabelleGesamt As DataTable
    Private ÜbergabeTabelleEinzel As DataTable

    ''' <summary>
    ''' Recreates both tables on each call, so the designer always gets a fresh, empty data source
    ''' with the columns the template expects.
    ''' </summary>
    Private Sub BuildTabelle()
        ÜbergabeTabelleGesamt = New DataTable("Tabelle")
        With ÜbergabeTabelleGesamt.Columns
            .Add("User")
            .Add("Passwort")
            .Add("Anschrift")
            .Add("Anrede")
        End With


        ÜbergabeTabelleEinzel = New DataTable("Tabelle")
        With ÜbergabeTabelleEinzel.Columns
            .Add("User")
            .Add("Passwort")
            .Add("Anschrift")
            .Add("Anrede")
        End With
    End Sub

    ''' <summary>
    ''' Opens the List &amp; Label designer on Ausgabe.lst with an empty letter table, so the
    ''' template can be edited without running an export.
    ''' </summary>
    Private Sub LeererDesigner()

        Dim HVName As String = ""
        Dim MandantenTab As DataTable = funktionen.MandSelect(Info)
        With MandantenTab.Rows(0)
            If Not IsDBNull(.Item("MandName")) Then
                HVName += .Item("MandName") & vbNewLine
            End If
            If Not IsDBNull(.Item("MandName2")) Then
                HVName += .Item("MandName2") & vbNewLine
            End If
            If Not IsDBNull(.Item("MandName3")) Then
                HVName += .Item("MandName3") & vbNewLine
            End If
        End With

        ' The binding needs the table's columns, so BuildTabelle must run before SetDataBinding.
        BuildTabelle()

        Info.ListLabel.SetDataBinding(ÜbergabeTabelleGesamt, "Tabelle")
        ' A fixed sample web address stands in for the IEWebpage setting, because the designer
        ' does not read the export settings.
        Info.ListLabel.Variables.Add("InternetSeite",
                                                    "www.verwaltungsportal.example")
        Info.ListLabel.Variables.Add("Hausverwaltung", HVName)

        Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Ausgabe.lst"

        lblProgress.Text = "Starte Druckvorgang..."
        ' FileAlsoNew lets the designer open Ausgabe.lst even if the file does not yet exist.
        Info.ListLabel.AutoProjectType = LlProject.List Or LlProject.FileAlsoNew
        Application.DoEvents()

        Try
            Info.ListLabel.Design()
        Catch ex As ObjectDisposedException

        End Try

    End Sub

    ''' <summary>
    ''' Shows the upload progress of UploadClient as a percentage in the label.
    ''' </summary>
    Private Sub Client_UploadProgress(ByVal sender As System.Net.WebClient, ByVal e As System.Net.UploadProgressChangedEventArgs) _
    Handles UploadClient.UploadProgressChanged
        Label_UploadCompleted.Text = e.ProgressPercentage & "%"
    End Sub

    Private Sub Client_UploadCompleted(ByVal sender As System.Net.WebClient, ByVal e As System.Net.UploadFileCompletedEventArgs) _
    Handles UploadClient.UploadFileCompleted

        Label_UploadCompleted.Text = e.Result.ToString
    End Sub

    ''' <summary>
    ''' Returns the MD5 of the string as 32 uppercase hex digits. cmdStarten lowercases the result
    ''' for the pwd column.
    ''' </summary>
    Function MD5StringHash(strString As String) As String
        Dim objMD5 As New System.Security.Cryptography.MD5CryptoServiceProvider
        Dim arrData() As Byte
        Dim arrHash() As Byte
        Dim i As Integer
        Dim strOut As String = ""
        Dim strTemp As String = ""
        ' ASCII encoding turns non-ASCII characters into '?'. Generated passwords contain only
        ' ASCII letters and digits.
        arrData = System.Text.Encoding.ASCII.GetBytes(strString)
        arrHash = objMD5.ComputeHash(arrData)
        For i = 0 To arrHash.Length - 1
            strTemp = Hex(arrHash(i))
            ' Hex gives no leading zero, so single-digit bytes are padded. Example: byte 10 gives
            ' "A", which becomes "0A" and keeps every byte at two characters.
            If Len(strTemp) = 1 Then strTemp = "0" & strTemp
            strOut += strTemp
        Next
        Return strOut
    End Function

    ''' <summary>
    ''' Hashes the UTF-16 bytes and returns Base64. For the same input this differs from
    ''' MD5StringHash, which hashes ASCII bytes and returns hex.
    ''' </summary>
    Private Function GenerateHash(SourceText As String) As String
        'Create Byte Encoding of Source Text
        Dim Ue As New UnicodeEncoding()
        Dim ByteSourceText As [Byte]() = Ue.GetBytes(SourceText)

        'Create a MD5 Hash
        Dim Md5 As New MD5CryptoServiceProvider()
        Dim ByteHash As [Byte]() = Md5.ComputeHash(ByteSourceText)

        'Return the Hash as String
        Return Convert.ToBase64String(ByteHash)
    End Function

    ''' <summary>
    ''' Builds an ODBC connection string from the six export settings. If any of them is empty, it
    ''' returns "" so the caller can stop with a message.
    ''' </summary>
    Private Function BuildConnectionString(ByVal Provider As String,
                                        ByVal Host As String,
                                        ByVal Port As String,
                                        ByVal User As String,
                                        ByVal Passwort As String,
                                        ByVal Database As String)


        Dim ConnString As String = ""

        If Provider <> "" And Host <> "" And Port <> "" And User <> "" And Passwort <> "" And Database <> "" Then
            ' Example: provider P, host h, port 3306, database d, user u and password x give
            ' "Driver={P};Server=h;Port=3306;DATABASE=d;uid=u;pwd=x;".
            Return "Driver={" & Provider & "};Server=" & Host & ";Port=" & Port & ";DATABASE=" & Database & ";uid=" & User & ";pwd=" & Passwort & ";"
        Else
            Return ""
        End If

    End Function

    ''' <summary>
    ''' The button is visible only for user number 0, as set in the Load handler.
    ''' </summary>
    Private Sub cmdLeererDesigner_Click(sender As Object, e As EventArgs) Handles cmdLeererDesigner.Click
        LeererDesigner()
    End Sub
End Class
