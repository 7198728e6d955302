Imports hvwDBCon
Imports System.IO

Partial Public Class frmÜberwAusgabe
    Inherits quariRa.hvwStandardForm

    Private AuswertArt, BetrPos As Integer
    Private DruckenAbbrechenDurchgeführt, ErsteBBgeprüft, UnverbuchbVerarb As Boolean
    Private BuchJournalNr, BuchJournalPlazierungNr, SB_JournalPlazierungNr, vorigeObjNr, AnzahlVerbuchbare, AnzahlUnverbuchbare As Long
    Private BetragsummeVerbuchbare, BetragsummeUnverbuchbare, VonBankKonr, BisBankKonr As Decimal
    Private VonDatum, BisDatum, ErstellungsDatum, ErwünschtDatum As Date
    Private ZpflBankBezeich, BankBez, DateiNameKurz, DateiNameLang, PfadUbfile, OutfilePathName As String
    Private DurchfData As DataTable

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Sets up the output form: a menu item for choosing the output folder, three connections to
    ''' the client database, the stored setting 81 for copying to a bank medium, and the default
    ''' field values.
    ''' </summary>
    Private Sub frmÜberwAusgabe_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            err.DllName = "veldeTor"
            ToolBar.Visible = False
            setMenu(False)
            addMenuBarItem("mnuPfad", "Dateipfad-Spezifikation", "")
            ' Cancelling the dialog keeps the previous folder. The trailing backslash lets file
            ' names be appended directly, as DateiKurznameBilden does.
            AddHandler MenuBar.Items("mnuPfad").Click, Sub()
                                                          If FolderBrowser.ShowDialog() <> DialogResult.OK Then Exit Sub
                                                          PfadUbfile = FolderBrowser.SelectedPath & "\"
                                                          lblUbPfadName.Text = PfadUbfile
                                                      End Sub
            BkCon = New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
            UtCon = New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
            AeCon = New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
            ' Einstellung 81: Datenträger zusätzlich auf ein Medium für die Bank kopieren (1/0).
            AeData = AeCon.abfrageAusführen("SELECT * FROM AllgEinstellungen WHERE AllgEinstNr = 81")
            AeData.PrimaryKey = {AeData.Columns("AllgEinstNr")}
            ' If setting 81 is missing, it is added with "0". After this Rows(0) always exists and
            ' the checkbox starts unchecked.
            If AeData.Rows.Count = 0 Then
                AeData.Rows.Add(81, "0", "Überweisungen Ausgabe: Medium für Bank ausgeben")
                AeCon.update()
            End If
            getDrives()
            ' Rows(0) is the setting 81 row, because the query selects only that number.
            chkMediumBank.Checked = AeData.Rows(0)("AllgEinstWert").ToString = "1"
            ' The drive list can be used only while copying to a bank medium is switched on.
            cmbDrive.Enabled = chkMediumBank.Checked
            ' Die Datenträger entstehen im Ordner der Mandantendatenbank, bis ein anderer gewählt wird.
            PfadUbfile = Mid(Info.HvDbPfadMand, 1, InStrRev(Info.HvDbPfadMand, "\"))
            lblUbPfadName.Text = PfadUbfile
            DatumsFelderBefüllen()
        Catch ex As Exception
            err.ProgrammName = "frmÜberwAusgabe, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The defaults select all account numbers up to eleven digits and the whole of
    ''' Info.Buchungsjahr. The desired execution date starts equal to today's creation date.
    ''' </summary>
    Private Sub DatumsFelderBefüllen()
        inpVonBankKonr.Text = "0"
        inpBisBankKonr.Text = "99999999999"
        inpVonDatum.Text = "01.01." & Info.Buchungsjahr
        inpBisDatum.Text = "31.12." & Info.Buchungsjahr
        inpErstellDatum.Text = Format(Today, "dd.MM.yyyy")
        inpErwünschtDatum.Text = inpErstellDatum.Text
    End Sub

    ''' <summary>
    ''' Each check routine clears FehlerEingetreten before it calls this, so the caller reads the
    ''' flag right after a single check. The balloon shows for 5000 ms, and focus moves to the
    ''' faulty field.
    ''' </summary>
    Private Sub Fehler(ByVal Text As String, ByVal Feld As Control)
        FehlerEingetreten = True
        Info.NotifyService.ShowBalloonTip(5000, "Fehler", Text, ToolTipIcon.Error)
        Feld.Focus()
    End Sub

    ' Die Bank, von deren Konten überwiesen wird, muss im Bankleitzahlenverzeichnis stehen; Absender- und
    ' Empfängerbezeichnung für EDIFACT kommen von dort, solange keine eingegeben ist.
    Private Sub BankLeitzPrüfung()
        FehlerEingetreten = False
        ' OrElse skips CDec when the text is not numeric, so non-numeric input gives the message
        ' instead of an exception.
        If Not IsNumeric(inpBankltz.Text) OrElse CDec(inpBankltz.Text) = 0 Then
            Fehler("Bankleitzahl muss eine Zahl ungleich Null sein.", inpBankltz)
            Exit Sub
        End If
        Using BaCon As New hvwDBConNET With {.pfad = Info.HvDbPfadAllg}
            Dim BaData As DataTable = BaCon.abfrageAusführen("SELECT * FROM AllgBankDaten WHERE BaBankleitz = " & CLng(inpBankltz.Text))
            If BaData.Rows.Count = 0 Then
                Fehler("Bankleitzahl im Bankleitzahlenverzeichnis nicht enthalten.", inpBankltz)
                Exit Sub
            End If
            With BaData.Rows(0)
                BankBez = .Item("BaBezeich").ToString
                lblBLZ.Text = .Item("BaKurzBezeich").ToString
                ' Only empty fields are filled, so sender and receiver names the user typed are
                ' kept.
                If inpAbsenderBez.Text = "" Then inpAbsenderBez.Text = .Item("BaAbsenderKz").ToString
                If inpEmpfängerBez.Text = "" Then inpEmpfängerBez.Text = .Item("BaEmpfaengerKz").ToString
            End With
        End Using
    End Sub

    Private Sub BisBankKonrPrüf()
        FehlerEingetreten = False
        ' Only the upper account number is checked. The lower one may stay 0, its default.
        If Not IsNumeric(inpBisBankKonr.Text) OrElse CDec(inpBisBankKonr.Text) = 0 Then Fehler("""bis Bank-Kontonr"" Null ist ungültig", inpBisBankKonr)
    End Sub

    ''' <summary>
    ''' Accepts any text that IsDate can read. The message names the field by the given description.
    ''' </summary>
    Private Sub DatumPrüf(ByVal Feld As InputFeld.InputField, ByVal Bezeichnung As String)
        FehlerEingetreten = False
        If Not IsDate(Feld.Text) Then Fehler("das Datum """ & Bezeichnung & """ ist ungültig", Feld)
    End Sub

    Private Sub VonDatumPrüf()
        DatumPrüf(inpVonDatum, "von TT.MM.JJ")
    End Sub

    Private Sub BisDatumPrüf()
        DatumPrüf(inpBisDatum, "bis TT.MM.JJ")
    End Sub

    Private Sub ErstellungsdatumPrüf()
        DatumPrüf(inpErstellDatum, "Erstellungsdatum")
    End Sub

    Private Sub ErwünschtDatumPrüf()
        ' Only a valid date is stored, as six digits yyMMdd, in ErwünschtJJMMTT, which the 01
        ' payment records use as booking date. After an invalid entry the previous value stays.
        DatumPrüf(inpErwünschtDatum, "Überweisungsdurchführung erwünscht")
        ' Buchungsdatum der Umsatzsätze
        If Not FehlerEingetreten Then ErwünschtJJMMTT = Format(CDate(inpErwünschtDatum.Text), "yyMMdd")
    End Sub

    ' Der Datenträger heißt nach Tag und Uhrzeit seiner Erstellung, z. B. UE151430.txt am 15. um 14:30;
    ' die XML-Datei trägt denselben Namen mit .xml.
    Private Sub DateiKurznameBilden()
        ' Two runs in the same minute, or at the same day and time in another month, give the same
        ' name. UeDurchfMerkmalSelect and UeDurchfMerkmalPrüfen catch this.
        DateiNameKurz = "UE" & Format(Now, "ddHHmm") & ".txt"
        ' The label uses the current folder, so it shows a newly chosen folder only after this
        ' runs again.
        lblXMLFile.Text = PfadUbfile & Path.ChangeExtension(DateiNameKurz, ".xml")
    End Sub

    ' Der Name des Datenträgers wird als Durchführungsmerkmal in die ausgegebenen Überweisungen geschrieben
    ' und darf daher noch nicht vergeben sein.
    Private Sub UeDurchfMerkmalSelect()
        ' DateiKurznameBilden must run first, because the query looks up DateiNameKurz.
        FehlerEingetreten = False
        Using hvwDB As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
            DurchfData = hvwDB.abfrageAusführen("SELECT UeNr FROM Überweisungen WHERE UeDurchfMerkmal = '" & DateiNameKurz & "'")
        End Using
        ' A missing result only sets the flag. UeDurchfMerkmalPrüfen reads DurchfData.Rows, so it
        ' must run only when this flag is clear.
        If DurchfData Is Nothing Then FehlerEingetreten = True
    End Sub

    Private Sub UeDurchfMerkmalPrüfen()
        FehlerEingetreten = False
        ' Focus goes to the OK button. Waiting a minute changes the HHmm part of the name.
        If DurchfData.Rows.Count > 0 Then Fehler("Ein Datenträger " & DateiNameKurz & " wurde bereits ausgegeben. Bitte wiederholen Sie die Ausgabe in einer Minute.", cmdOk)
    End Sub

End Class
