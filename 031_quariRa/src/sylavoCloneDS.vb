Imports sylavoZwInfo.sylavoZwInfo

''' <summary>
''' Dialog asking which account to take data from. It returns the entered account number only if
''' that account exists in the account master for the booking year.
''' </summary>
Public Class sylavoCloneDS
    Dim InputString As String  ' welcher String im Forumlar ausgefüllt wurde
    Dim info As hvwZwInfo.hvwZwInfo
    Dim VergleichsCon As New hvwDBCon.hvwDBConNET()  'bei Bedarf ist erlaubt das immer wieder neu aufzuziehen. Siehe disposed-procedure
    Dim Vergleichsdata As DataTable
    Dim err As New hvwAllgError.hvwAllgError()
    Dim buJahr As Integer
    ''' <summary>
    ''' Must be called before the dialog is shown. info supplies the database path, booking year and
    ''' error handler used by OK and the lookup list.
    ''' </summary>
    Public Sub init(ByVal nf As Object, buchungsJahr As Integer)  'dieser Routine kann man Vorgaben mitgeben. Z.Z. nur sylavoZwInfo, kann aber erweitert werden
        info = nf
        err = info.AllgError
        buJahr = buchungsJahr
    End Sub

    ''' <summary>
    ''' Returns the checked account number. On cancel, or when the account is not found, it returns
    ''' an empty string.
    ''' </summary>
    Public Function LadeUebernahmeForm(Optional ByVal feldType As InputFeld.InputField.EFeldType = InputFeld.InputField.EFeldType.Text, Optional ByVal inputMaxLen As Integer = 999, Optional ByVal title As String = "", Optional ByVal LabelText As String = "", Optional ByVal ButtonText As String = "", Optional ByVal AuswahlHilfe As String = "") As String
        'in inputString steht nachher das Ergebnis
        Me.Text = title   'der Titel im oberen Balkenrand der Form
        lblInfo.Text = LabelText  'der Text über der Input-feld
        cmdAuswHilfe.Text = AuswahlHilfe
        cmdOk.Text = ButtonText  'Text im OK-Button
        inpClonenMit.Text = ""  'Inputfeld leer
        Me.CancelButton = cmdCancel  'festlegen, was passiert wenn man den Cancel-Button drückt
        inpClonenMit.FeldType = feldType  'Art des Inputfeldes ...Datum, Zahl, Text,...siehe InputField.ddl, liegt im InputFeld-sln (solution)
        inpClonenMit.MaxWert = inputMaxLen  'anfänglich wichtig bei Zahlen damit Anzahl der maximalen Vorkommastellen bekannt ist und Platz auf Form reserviert wird
        inpClonenMit.Focus()
        'diese Darstellung beruht auf den Werten, die im Designer auf das entsprechende Inputfeld hinzugefügt wurden.
        ShowDialog()
        Return InputString

    End Function


    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        VergleichsCon.pfad = info.HvDbPfadMand

        ' The form closes after the check whatever its outcome, so a missing account only shows a
        ' message and gives an empty result.
        KntoCheck()
        Me.Close()
        Return
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        InputString = ""
        Me.Close()
        Return
    End Sub

    Private Sub KntoCheck()
        ' The existence check uses info.Buchungsjahr, while the lookup list opens with buJahr from
        ' init. Quotes in the input are doubled so they stay inside the string literal.
        Vergleichsdata = VergleichsCon.abfrageAusführen("SELECT * FROM ObjKanzleiKontenstamm WHERE KontoJJ = " & info.Buchungsjahr & " AND Trim(KontoNr) = '" & Replace(Trim(inpClonenMit.Text), "'", "''") & "'")
        VergleichsCon.schließen()
        If Vergleichsdata.Rows.Count = 0 Then
            MsgBox("Konto nicht vorhanden")
            InputString = ""
        Else
            InputString = inpClonenMit.Text
        End If
    End Sub

    Private Sub sylavoCloneDS_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        VergleichsCon.schließen()
    End Sub

    Private Sub cmdAuswHilfe_Click(sender As Object, e As EventArgs) Handles cmdAuswHilfe.Click
        Try
            Dim AuswahlHilfe As New hvwAuswahlhilfen.frmKonten(buJahr)

            AuswahlHilfe.init(info, True, 1, 0) 'hier selbsversändlich den Parameter Form
            'immer mitgeben. Sinnvoll ist es, die Auswahloption auch immer ermö-
            'glichen, also auf true  das 2. Parameter zu setzen. Es ist auch möglich
            AuswahlHilfe.ShowDialog()
            ' An empty selection from the lookup list keeps the text already entered.
            If AuswahlHilfe.ausgewählteNummer <> "" Then inpClonenMit.Text = AuswahlHilfe.ausgewählteNummer
            'nicht die Tabelle zu übergeben sondern mit AuswahlHilfe.ausgewählteNummer
            AuswahlHilfe.Dispose()
        Catch ex As Exception
            err.ProgrammName = "sylavoKontenStamm, in cmdAuswHilfe_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub
End Class
