Imports hvwDBCon
Imports System.Windows.Forms
Imports System.IO


Partial Public Class frmÜberwAusgabe
    Inherits quariRa.hvwStandardForm


    'Variablen
    Private AeData As DataTable 'Einstellungstabelle beinhaltet auch, ob Medium gesetzt ist
    Private AeCon As hvwDBConNET

    Private VergleichsKontoNr As String '*** Vergleichswert Konto-NR. Ist Startkonto erreicht
    Private UeKontoNr As String ' Übergabe der KontoNr.
    Private ObjFN As String


    ''' <summary>
    ''' Header record of a batch. The field widths add up to 120 positions plus a 2-character
    ''' filler, 122 characters. Positions 17-72 share their layout with the closing 99 record.
    ''' </summary>
    Private Class V2Record00
        <VBFixedString(2)> Public BelegArt As String 'Stelle 1-2 
        <VBFixedString(14)> Public Leer1 As String 'Stelle 3-16
        <VBFixedString(8)> Public BestandsKontrollNr As String 'Stelle 17-24
        <VBFixedString(7)> Public BLZEmpfaenger As String 'Stelle 25-31
        <VBFixedString(11)> Public KontoEmpfaenger As String 'Stelle 32-42
        <VBFixedString(6)> Public DatumErstellung As String 'Stelle 43-48
        <VBFixedString(6)> Public Leer2 As String 'Stelle 49-54
        <VBFixedString(7)> Public BLZAbsender As String 'Stelle 55-61
        <VBFixedString(11)> Public KontoAbsender As String 'Stelle 62-72
        <VBFixedString(38)> Public NameAbsender As String 'Stelle 73-110
        <VBFixedString(8)> Public Leer3 As String 'Stelle 111-118
        <VBFixedString(2)> Public SatzArt As String 'Stelle 119-120
        <VBFixedString(2)> Public Filler As String 'Stelle 121-122
    End Class
    ''' <summary>
    ''' Carries two numbered additional-information lines per record, each padded to 59 characters.
    ''' </summary>
    Private Class V2Record03bis10
        <VBFixedString(2)> Public ZeilennummerA As String 'Stelle 1-2 
        <VBFixedString(35)> Public ZusatzInformationsZeileA As String 'Stelle 3-37 
        <VBFixedString(22)> Public Leer1 As String 'Stelle 38-59
        <VBFixedString(2)> Public ZeilennummerB As String 'Stelle 60-61 
        <VBFixedString(35)> Public ZusatzInformationsZeileB As String 'Stelle 62-96 
        <VBFixedString(22)> Public Leer2 As String 'Stelle 97-118
        <VBFixedString(2)> Public SatzArt As String 'Stelle 119-120
        <VBFixedString(2)> Public Filler As String 'Stelle 121-122
    End Class
    Private Class V2Record01
        <VBFixedString(2)> Public BelegArt As String 'Stelle 1-2 
        <VBFixedString(3)> Public Leer1 As String 'Stelle 3-5
        <VBFixedString(11)> Public Betrag As String 'Stell 6-16
        <VBFixedString(7)> Public LeitwegA As String 'Stell 17-23
        <VBFixedString(5)> Public LeitwegB As String 'Stell 24-28
        <VBFixedString(11)> Public KontoEmpfaenger As String 'Stell 29-39
        <VBFixedString(5)> Public BLZEmpfaenger As String 'Stell 40-44 
        <VBFixedString(11)> Public KontoAuftraggeber As String 'Stell 45-55 
        <VBFixedString(7)> Public Leer2 As String 'Stell 56-62 
        <VBFixedString(28)> Public Text As String 'Stell 63-90
        <VBFixedString(12)> Public IdentiNr As String 'Stell 91-102 
        <VBFixedString(6)> Public KlauselDatum As String 'Stell 103-108 
        <VBFixedString(1)> Public FunktionsSchluessel As String 'Stell 109 
        <VBFixedString(1)> Public FormularArt As String 'Stell 110 
        <VBFixedString(6)> Public BuchungsDatum As String 'Stell 111-116 
        <VBFixedString(2)> Public AnzahlTextzeilen As String 'Stell 117-118
        <VBFixedString(2)> Public SatzArt As String 'Stell 119-120
        ''' <summary>
        ''' The SEPA fields follow position 120. With the filler, this record is 120 + 35 + 11 + 35
        ''' + 11 + 2 = 214 characters long, unlike the 122 of the other record types.
        ''' </summary>
        <VBFixedString(35)> Public IBANAbsender As String  'Neu ab Einführung SEPA
        <VBFixedString(11)> Public BICAbsender As String  'Neu ab Einführung SEPA
        <VBFixedString(35)> Public IBANEmpfänger As String  'Neu ab Einführung SEPA
        <VBFixedString(11)> Public BICEmpfänger As String  'Neu ab Einführung SEPA

        <VBFixedString(2)> Public Filler As String 'Stell , nur für Länge vom Record im File  
    End Class
    Private Class V2Record02
        <VBFixedString(2)> Public BelegArt As String 'Stelle 1-2 
        <VBFixedString(38)> Public NameEmpfaenger As String 'Stelle 3-40
        <VBFixedString(38)> Public AnschriftEmpfaenger As String 'Stelle 41-78
        <VBFixedString(2)> Public Leer1 As String 'Stelle 79-80
        <VBFixedString(38)> Public NameAuftraggeber As String 'Stelle 81-118
        <VBFixedString(2)> Public SatzArt As String 'Stelle 119-120
        <VBFixedString(2)> Public Filler As String 'Stelle 121-122
    End Class
    ''' <summary>
    ''' Closing record of a batch. The three control sums and the number of transfers take positions
    ''' that are blank in the 00 record.
    ''' </summary>
    Private Class V2Record99
        <VBFixedString(2)> Public BelegArt As String 'Stelle 1-2 
        <VBFixedString(14)> Public KontrollSumme1 As String 'Stelle  3 - 16
        <VBFixedString(8)> Public BestandsKontrollNr As String 'Stelle 17-24
        <VBFixedString(7)> Public BLZEmpfaenger As String 'Stelle 25-31
        <VBFixedString(11)> Public KontoEmpfaenger As String 'Stelle 32-42
        <VBFixedString(6)> Public DatumErstellung As String 'Stelle 43-48
        <VBFixedString(6)> Public AnzahlUmsaetze As String 'Stelle 49-54
        <VBFixedString(7)> Public BLZAbsender As String 'Stelle 55-61
        <VBFixedString(11)> Public KontoAbsender As String 'Stelle 62-72
        <VBFixedString(14)> Public KontrollSumme2 As String 'Stelle  73 - 86 
        <VBFixedString(14)> Public KontrollSumme3 As String 'Stelle 87 - 100 
        <VBFixedString(10)> Public Leer1 As String 'Stelle 101-110
        <VBFixedString(8)> Public AnzahlZusatzInfoZeilen As String 'Stelle 111-118
        <VBFixedString(2)> Public SatzArt As String 'Stelle 119-120
        <VBFixedString(2)> Public Filler As String 'Stelle 121-122 
    End Class

    Private bInDesign As Boolean

    'Variable für die EinzelBestände Und LetzterEinzelbestand
    Private Ueberweisungsnummern As List(Of Integer)
    Private letzteUeberwIstEinzelbestand As Boolean

    Friend WithEvents cmbDrive As System.Windows.Forms.ComboBox
    Friend WithEvents chkMediumBank As System.Windows.Forms.CheckBox

    Private Sub BestandVerarb()

        Try

            Application.DoEvents()

            'Hauptroutine zur Verarbeitung der Bestände
            '
            If VerarbAbgebrochen Then
                ' After an abort every further call returns at once.
                Exit Sub
            End If


            '***** Einen Bestand ausgeben *****
            '
            '1. Laufen solange, bis KontoNr ändert
            '2. Wenn geändert,
            '   Versionssatz 99
            '   Endesatz E99
            '   Versionssatz 00

            '* Zurückspielen der global. Felder. Falls Bereich vorher abgebrochen wurde aufgrund
            '* eines neunstelligen Empfängerkontos. Gleiches gilt Auch für Bestandsnummer. 
            '

            If Ez99AusgabeAusständig = True Then
                If VerarbAbgebrochen = True Then
                Else
                    RettFelderÜbertragen()
                    Ezsa99_Ausgeben()
                End If
            End If

            ' UeRowIndex must point at an existing row on entry. Otherwise the exception is
            ' reported through err and no batch is written.
            Dim row As DataRow = UeData.Rows(UeRowIndex)
            ' Counters and control sums are kept per batch, so they start at zero for every payer
            ' account.
            AnzÜberwJeBestand = 0
            Kontrsumm1 = 0
            Kontrsumm2 = 0
            Kontrsumm3 = 0
            BestandBetragSumme = 0
            VergleichsKontoNr = row("UeZpflBankkonr")
            UeKontoNr = row("UeZpflBankkonr")

            ' Rows of one payer account must be adjacent in UeData. An account that shows up again
            ' later starts a second batch with fresh control sums.
            Do While UeKontoNr = VergleichsKontoNr And UeRowIndex <> UeData.Rows.Count

                Dim row2 As DataRow = UeData.Rows(UeRowIndex)
                ' Überweisungsnummern aufnehmen
                If Not Ueberweisungsnummern.Contains(row2("UeNr")) Then
                    ' Each transfer number is collected once, however many rows carry it.
                    Ueberweisungsnummern.Add(row2("UeNr"))
                End If

                'hvw 09.12.2015. From 122 To 5 festgestellt über Datei Eingabe.ass
                ObjFN = Format(row2("UeObnr"), "00000")

                lblProgress.Text = "Verarbeite Überweisung: " & row2("UeNr") & "  Bestand: " & BestKontrNr & "  Überw. in diesem Bestand: " & AnzÜberwJeBestand
                progBar.PerformStep()
                Application.DoEvents()


                'Versionssatz 01
                ÜberwDetailverarb()

                If VerarbAbgebrochen = True Then
                    ' Jumping to the end makes the check below take the end-of-table branch, which
                    ' ends the batch without reading further rows.
                    UeRowIndex = UeData.Rows.Count
                Else
                    UeRowIndex += 1
                    Application.DoEvents()
                End If

                If UeRowIndex = UeData.Rows.Count Then
                    ' Forces the account comparison to fail after the last row, so no row beyond
                    ' the table is read.
                    UeKontoNr = 999999999999.0
                Else
                    Dim row3 As DataRow = UeData.Rows(UeRowIndex)
                    UeKontoNr = row3("UeZpflBankkonr")
                End If

            Loop

            ' hvw 09.12.2017 -
            'Fehlerlogik: 
            'Zu lesende Zeile ist nicht im Index (NULL-Wert)
            'Normalerweise müsste gelten, dass diese kleiner ist als row.Count - 1, weil ja UeRowIndex inkrementiert worden ist. 
            'Stattdessen ist UeRowIndex beim letzten Schleifendurchlauf zu groß geworden und die Feststellung, dass es sich um einen 
            'Einzelbestand handelt, funktioniert nicht in Zeile 119.

            If UeRowIndex = UeData.Rows.Count - 1 Then
                If Not Ueberweisungsnummern.Contains(UeData.Rows(UeRowIndex)("UeNr")) Then
                    letzteUeberwIstEinzelbestand = True
                End If
            End If

        Catch ex As Exception
            err.ProgrammName = "frmÜberwAusgabe, in BestandVerarb"
            err.VbStandardFehler(ex)

        End Try

    End Sub

    Private Sub chkEdifact_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Exit Sub
    End Sub

    Private Sub cmdDesigner_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDesigner.Click

        ' bInDesign is True only for the duration of the cmdOk_Click call.
        bInDesign = True
        cmdOk_Click(sender, e)
        bInDesign = False

        ' hvw 06.02.2018

        Info.ListLabel.AutoProjectType = combit.ListLabel24.LlProject.List Or combit.ListLabel24.LlProject.FileAlsoNew
        Application.DoEvents()

        ' Only ObjectDisposedException from Design is ignored; any other exception propagates to
        ' the caller.
        Try
            Info.ListLabel.Design()

        Catch zort As ObjectDisposedException
            'Nix
        End Try

    End Sub
    Private Sub getDrives()

        Try

            'Get the windows drives and bind a ComboBox to them
            Dim aryDrives() As System.IO.DriveInfo    'store the drives
            aryDrives = System.IO.DriveInfo.GetDrives    'get the local system drives
            For Each drvThis As System.IO.DriveInfo In aryDrives
                'display only driveType removable
                If (drvThis.DriveType = IO.DriveType.Removable) Then
                    cmbDrive.Items.Add(drvThis.RootDirectory.FullName)    'add the drive to the combo box
                End If
            Next

        Catch ex As Exception
            err.ProgrammName = "frmEinzAusgabe, in getDrives"
            err.VbStandardFehler(ex)

        End Try


    End Sub

    Private Sub DateiAufMediumKopieren(ByVal DateiName As String)

        Try

            lblProgress.Text = "Datei wird auf Medium kopiert...."

            Application.DoEvents()

            Dim DateiNameMedium As String

            Dim Laufwerk As String = CStr(cmbDrive.SelectedItem)
            ' Items added by getDrives already end in a backslash. A bare drive letter such as "E"
            ' becomes "E:\".
            If Not Laufwerk Like "*\" Then
                Laufwerk &= ":\"
            End If

            DateiNameMedium = Laufwerk & DateiName.Split("\")(DateiName.Split("\").Length - 1)

            ' The source already lies in the drive root. Copying a file onto itself fails, so
            ' nothing is done.
            If DateiName = DateiNameMedium Then
                Exit Sub
            End If

            If File.Exists(DateiNameMedium) Then
                File.Delete(DateiNameMedium)
            End If

            System.IO.File.Copy(DateiName, DateiNameMedium, True)

            lblProgress.Text = "Kopieren erfolgreich!"
            Application.DoEvents()

        Catch ex As Exception
            lblProgress.Text = "Fehler beim Kopieren der Datei...."
            err.ProgrammName = "frmEinzAusgabe, in DateiAufMediumKopieren"
            err.VbStandardFehler(ex)

        End Try

    End Sub


    Private Function LaufwerkCheck() As Boolean

        LaufwerkCheck = False

        'get the local system drives
        Dim drives() As DriveInfo = DriveInfo.GetDrives()

        ' With late binding, no selection (Nothing) compares equal to "" and also returns False.
        If cmbDrive.SelectedItem = "" Then
            Return False
        Else
            'Laufwerk gefunden, ist es aber auch bereit?
            For Each drive As DriveInfo In drives

                'Vergleiche des aktuell abgefragten Datenträgers mit den Einträgen in cmbDrives
                'Evt. Benutzerforderung war es nur das korrekte Medium verwenden zu können.
                If drive.RootDirectory.FullName = cmbDrive.SelectedItem Then
                    ' A drive that was listed earlier but has been removed since finds no match,
                    ' and the result stays False.
                    LaufwerkCheck = drive.IsReady
                End If
            Next

            Return LaufwerkCheck
        End If

    End Function


    Private Sub chkMediumBank_CheckedChanged(sender As Object, e As EventArgs) Handles chkMediumBank.CheckedChanged

        cmbDrive.Enabled = chkMediumBank.Checked
        ' The Boolean overload is chosen, so setting 81 receives 1 or 0. The drive list is usable
        ' only while the box is checked.
        EinstellungSpeichern(81, chkMediumBank.Checked)

    End Sub

    Private Sub EinstellungSpeichern(ByVal EinstNr As Integer, ByVal Wert As String)
        Try
            ' Rows.Find needs a primary key on AeData. A missing setting number yields Nothing,
            ' and the resulting exception is reported through err.
            AeData.Rows.Find(EinstNr)("AllgEinstWert") = Wert
            ' Pending edits from bound controls are committed before AeCon.update is called.
            Me.BindingContext(AeData).EndCurrentEdit()
            AeCon.update()

        Catch ex As Exception
            err.ProgrammName = "frmZinsliste, in EinstellungSpeichern"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub EinstellungSpeichern(ByVal EinstNr As Integer, ByVal Wert As Boolean)
        Try
            Dim WertKonv As Integer

            ' The setting is stored as 1 or 0, not as True/False text.
            If Wert = True Then
                WertKonv = 1
            Else
                WertKonv = 0
            End If

            AeData.Rows.Find(EinstNr)("AllgEinstWert") = WertKonv
            Me.BindingContext(AeData).EndCurrentEdit()
            AeCon.update()

        Catch ex As Exception
            err.ProgrammName = "frmZinsliste, in EinstellungSpeichern"
            err.VbStandardFehler(ex)
        End Try

    End Sub

End Class
