''' <summary>
''' Runs a 30-day trial and activation dialog for the serial number passed on the command line. On
''' load, it validates the arguments, shows the serial, and counts down the trial from a
''' first-launch date kept in the registry. Activation derives the expected key from the serial with
''' a fixed formula, compares it with the typed key, and stores the key in the registry. With a
''' second argument of "bMacToUUID", the key is computed and written without user input, and the
''' process ends before the form is shown.
''' </summary>
Public Class frmAktivierung
    ''' <summary>
    ''' Holds the key with its hyphens stripped, as set by the format check. WriteNewKey stores this
    ''' value, so the format check must run before any write.
    ''' </summary>
    Public returnAktivierungsschlüssel As String = ""
    Private argSerial As String = ""
    Private argFirstLoadDate As String = ""
    Private TageÜbrig As Integer = 0
    Private regReader As New RegReader.RegReader()
    Private Const regMainRoot As String = "Software\VB and VBA Program Settings\hvwin10\HvDbDriveBuchstPfadName"
    Public ExitCode As Integer

    Private Sub frmAktivierung_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' evtl. übergebene Argumente checken
        UebergebeneArgumenteCheck(Environment.GetCommandLineArgs())

        lblSeriennummer.Text = argSerial
        ErsterAufrufDatumCheck()
    End Sub

    ''' <summary>
    ''' arguments(0) is the executable path, so the serial is arguments(1). End stops the whole
    ''' process, so every error path here quits instead of showing the form.
    ''' </summary>
    Private Sub UebergebeneArgumenteCheck(ByVal arguments() As String)
        Try
            If IsNothing(arguments) Then
                MsgBox("FEHLER: Serial wurde LEER übergeben!", MsgBoxStyle.Critical, "Fehler")
                End
            End If
            If arguments.Length > 1 Then
                argSerial = arguments(1)
                If arguments.Length > 2 Then
                    ' Unattended mode computes and writes the key, then ends the process. If the
                    ' serial cannot be converted, CreateNewKey returns an empty string, which is
                    ' caught by the length check.
                    If arguments(2).Equals("bMacToUUID") = True Then
                        returnAktivierungsschlüssel = CreateNewKey().ToString
                        If returnAktivierungsschlüssel.Length = 0 Then
                            MsgBox("FEHLER: Serial konnte nicht von MAC auf UUID umgewandelt werden!", MsgBoxStyle.Critical, "Fehler")
                            End
                        End If
                        WriteNewKey()
                        End
                    End If
                End If
            Else
                MsgBox("FEHLER: Serial wurde nicht oder falsch übergeben!", MsgBoxStyle.Critical, "Fehler")
                End
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Fehler")
            End
        End Try
        ' A serial made only of blanks passes the length test above, so it is rejected here after
        ' trimming.
        If Trim(argSerial).Length = 0 Then
            MsgBox("FEHLER: Serial wurde LEER übergeben!", MsgBoxStyle.Critical, "Fehler")
            End
        End If

    End Sub

    ''' <summary>
    ''' If the stored date is missing or not a valid date, today's date is written and used. That
    ''' starts the trial on the first run.
    ''' </summary>
    Private Sub ErsterAufrufDatumCheck()
        argFirstLoadDate = regReader.RegRead("HKLM\Software\hvwin10\FirstLoadDate")
        Dim firstLoadDate As Date
        If Not IsDate(argFirstLoadDate) Then
            regReader.RegWrite("HKLM\Software\hvwin10\FirstLoadDate", Format(Now, "dd.MM.yyyy"), "REG_SZ")
            firstLoadDate = Now
        Else
            firstLoadDate = CDate(argFirstLoadDate)
        End If
        ' For example, a first load 10 days ago gives 30 - 10 = 20 days left. After 30 days or
        ' more the value is 0 or below.
        Dim nowDate As Long = DateDiff(DateInterval.Day, firstLoadDate, Now, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
        TageÜbrig = 30 - nowDate

        If TageÜbrig <= 0 Then
            ' Once the trial is over, disabling skip leaves only activation or cancel.
            cmdÜberspringen.Enabled = False
            lblTestZeit.Text = "Die 30-tägige Evaluierungszeit ist vorüber."

        Else
            lblTestZeit.Text = "Sie haben " & TageÜbrig & " Tage übrig, um das Produkt zu aktivieren."
        End If

    End Sub

    Private Sub cmdAbbruch_Click(sender As Object, e As EventArgs) Handles cmdAbbruch.Click
        returnAktivierungsschlüssel = ""
        Me.Close()
    End Sub

    Private Sub cmdÜberspringen_Click(sender As Object, e As EventArgs) Handles cmdÜberspringen.Click
        returnAktivierungsschlüssel = ""
        Me.Close()
    End Sub

    ''' <summary>
    ''' The key is written only after CheckKeyDecimal succeeds. That call has already put the
    ''' stripped input into returnAktivierungsschlüssel.
    ''' </summary>
    Private Sub cmdAktivieren_Click(sender As Object, e As EventArgs) Handles cmdAktivieren.Click
        If CheckKeyDecimal() Then
            WriteNewKey()
            Me.Close()
        Else
            MsgBox("Der eingegebene Aktivierungsschlüssel ist ungültig.", MsgBoxStyle.Critical, "Fehler bei der Aktivierung")
        End If
    End Sub

    ''' <summary>
    ''' Uses Long arithmetic. The fractional result is rounded when assigned, so serial 4 gives 16 +
    ''' 13.25 + 113 = 142.25, stored as 142.
    ''' </summary>
    Private Function CheckKey() As Boolean
        Dim modKey As Long = CheckValidKeyFormat()
        If modKey = -1 Then Return False

        Dim serial As Long = argSerial
        Dim generatedKey As Long = serial * serial + 53 / serial + (113 * (serial / 4))

        If generatedKey = modKey Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' A result of -1 from the format check means empty or non-numeric input. The Decimal formula
    ''' keeps fractions, so serial 4 expects 142.25.
    ''' </summary>
    Private Function CheckKeyDecimal() As Boolean
        Dim modKey As Decimal = CheckValidKeyFormatDecimal()
        If modKey = -1 Then Return False

        Dim serial As Decimal = CType(argSerial, Decimal)
        Dim generatedKey As Decimal = serial * serial + 53 / serial + (113 * (serial / 4))

        If generatedKey = modKey Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Function CreateNewKey() As String

        Try
            Dim serial As Decimal = CType(argSerial, Decimal)
            ' FormatNumber with 0 decimals rounds the result, so serial 4 yields "142". Any
            ' conversion error returns an empty string instead of throwing.
            Dim generatedKey As Decimal = FormatNumber(serial * serial + 53 / serial + (113 * (serial / 4)), 0)
            Return generatedKey.ToString
        Catch ex As Exception
            Return ""
        End Try

    End Function

    Private Function CheckValidKeyFormat() As Long
        returnAktivierungsschlüssel = inpAktivierung.Text
        If InStr(returnAktivierungsschlüssel, "-") <> 0 Then returnAktivierungsschlüssel = returnAktivierungsschlüssel.Replace("-", "")
        If Trim(returnAktivierungsschlüssel).Length = 0 Then Return -1
        If Not IsNumeric(returnAktivierungsschlüssel) Then Return -1

        Return CType(returnAktivierungsschlüssel, Long)
    End Function

    ''' <summary>
    ''' Removes hyphens before the numeric test, so "14-2" is treated as 142.
    ''' </summary>
    Private Function CheckValidKeyFormatDecimal() As Decimal
        returnAktivierungsschlüssel = inpAktivierung.Text
        If InStr(returnAktivierungsschlüssel, "-") <> 0 Then returnAktivierungsschlüssel = returnAktivierungsschlüssel.Replace("-", "")
        If Trim(returnAktivierungsschlüssel).Length = 0 Then Return -1
        If Not IsNumeric(returnAktivierungsschlüssel) Then Return -1

        Return CType(returnAktivierungsschlüssel, Decimal)
    End Function

    Private Sub WriteNewKey()
        regReader.RegWrite("HKLM\Software\hvwin10\ActivationKey", returnAktivierungsschlüssel, "REG_SZ")
    End Sub

    ''' <summary>
    ''' Writes back the value last read in ErsterAufrufDatumCheck.
    ''' </summary>
    Private Sub WriteNewFirstLoadDate()
        regReader.RegWrite("HKLM\Software\hvwin10\FirstLoadDate", argFirstLoadDate, "REG_SZ")
    End Sub

    Private Sub linkEmail_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) _
            Handles linkEmail.LinkClicked

        Try
            Dim sb as new System.text.stringbuilder()
            sb.append("mailto:" & me.linkEmail.text)
            sb.append("?subject=Aktivierung HVWin10")
            sb.append("&body=Bitte senden Sie mir einen Aktivierungskey für folgenden Produkt-Key: " & me.lblSeriennummer.Text)

            ' Starting a mailto URI opens the default mail handler with the serial already filled
            ' into the body.
            System.Diagnostics.Process.Start(sb.ToString())

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

End Class
