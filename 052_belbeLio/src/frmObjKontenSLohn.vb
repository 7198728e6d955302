' Lets a user edit the wage booking accounts stored on one object's ObjDaten row, and shows the
' name of each account entered. On load it points two connections at the client database path,
' reads the object row and binds every TextBox to a column of that row. Typing in a field looks
' the number up in the account master for the booking year and fills a label or sets an error.
' Leaving a field or pressing OK writes the row back. init must run before the form loads, because
' Load reads Info.
Imports hvwAuswahlhilfen
Imports hvwDBCon
Imports hvwZwInfo

Public Class frmObjKontenSLohn

    Private Info As hvwZwInfo.hvwZwInfo

    Private err As New hvwAllgError.hvwAllgError
    Dim funktionen As New quariRa.quariRa
    Dim OoCon As New hvwDBCon.hvwDBConNET
    Dim OoData As DataTable
    Dim KkCon As New hvwDBCon.hvwDBConNET
    Dim KkData As DataTable

    ''' <summary>
    ''' The account selection dialog, created anew on each click and disposed afterwards.
    ''' </summary>
    Dim frmAuswahlHilfe As frmKonten
    ''' <summary>
    ''' The TextBox entered most recently, where a number picked in the dialog is written.
    ''' </summary>
    Dim aktuellesInputfeld As InputFeld.InputField


    Public Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Private Sub Me_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        OoCon.schließen()
        KkCon.schließen()
    End Sub

    Private Sub frmObjKontenSLohn_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Pfade für DB-Verbindungen setzen
        OoCon.pfad = Info.HvDbPfadMand
        KkCon.pfad = Info.HvDbPfadMand

        'Alle Felder mit # vorbelegen, bzw. dieses mit gefundener Nummer überschreiben
        Me.Font = New Drawing.Font(Me.Font.FontFamily, Me.Font.Size * Convert.ToSingle(Info.ScaleFaktor))
        Me.AutoScaleMode = AutoScaleMode.Font

        OoData = OoCon.abfrageAusführen("SELECT * FROM ObjDaten WHERE ObjNummer = " & Info.ObjektNummer)

        'init der label text
        For Each ctlx As Control In Me.Controls
            If TypeOf ctlx Is Label And ctlx.Name.Contains("lbl") Then
                ctlx.Text = ""
            End If
        Next

        'Databindings für Textfelder und eventhandler
        For Each ctl As Control In Me.Controls
            If TypeOf ctl Is TextBox Then
                AddHandler ctl.TextChanged, AddressOf KontoNamenSetzen
                AddHandler ctl.Leave, AddressOf DatenSpeichern
                AddHandler ctl.Enter, AddressOf inputFeldSetzen
                ' The column name is the control name minus its first three characters, so
                ' inpObjBuKonto11 binds to ObjBuKonto11.
                ctl.DataBindings.Add("Text", OoData, ctl.Name.Substring(3))
            End If
        Next

        If Info.Zugriffsrecht.ObjStamm = 10 Then
            funktionen.nurLesen(Me)
        End If
    End Sub

    ''' <summary>
    ''' The Enter handler records which field the selection dialog should fill.
    ''' </summary>
    Private Sub inputFeldSetzen(sender As TextBox, e As EventArgs)
        aktuellesInputfeld = sender
    End Sub

    Private Sub KontoNamenSetzen(sender As TextBox, e As EventArgs)
        Dim lblNamenSetzen As Label = Nothing

        ' Only these six fields have a name label; text changes in any other field end at the
        ' Return below.
        If sender Is inpObjBuKonto11 Then
            lblNamenSetzen = lblNettoAngestellte
        ElseIf sender Is inpObjBuKonto12 Then
            lblNamenSetzen = lblFinanzamt
        ElseIf sender Is inpObjBuKonto13 Then
            lblNamenSetzen = lblSozialversicherung
        ElseIf sender Is inpObjBuKonto30 Then
            lblNamenSetzen = lblBankkonto
        ElseIf sender Is inpObjBuKonto7 Then
            lblNamenSetzen = lblGemeinde
        ElseIf sender Is inpObjBuKonto8 Then
            lblNamenSetzen = lblNettoArbeiter
        End If
        If lblNamenSetzen Is Nothing Then Return

        If sender.Text = "" Then
            lblNamenSetzen.Text = ""
            errProvider.SetError(sender, "")
        Else
            KontoLesen(Trim(sender.Text))
            If KkData.Rows.Count > 0 Then
                lblNamenSetzen.Text = " = " & KkData.Rows(0).Item("KontoBezeichnung")
                errProvider.SetError(sender, "")
            Else
                lblNamenSetzen.Text = ""
                errProvider.SetError(sender, "Kontonummer nicht gefunden")
            End If
        End If
    End Sub

    Private Sub KontoLesen(AuswKontoNr As String)
        ' Doubling single quotes keeps an apostrophe in the number inside the SQL literal, and the
        ' year limits the match to the current booking year.
        KkData = KkCon.abfrageAusführen("SELECT KontoBezeichnung FROM ObjKanzleiKontenstamm WHERE  KontoJJ = " & Info.Buchungsjahr & " AND KontoNr = '" & AuswKontoNr.Replace("'", "''") & "'")
    End Sub

    Private Sub DatenSpeichern()
        ' Moves pending TextBox values into the bound DataTable row, so that update has the edits
        ' to write.
        BindingContext.Item(OoData).EndCurrentEdit()
        OoCon.update()
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        DatenSpeichern()
        Close()
        ' Disposing raises Me_Disposed, which closes both connections.
        Dispose()
    End Sub

    Private Sub Auswahlhilfe_Click(sender As Object, e As EventArgs) Handles Auswahlhilfe.Click
        frmAuswahlHilfe = New frmKonten(Info.Buchungsjahr)
        frmAuswahlHilfe.init(Info, True, 1, 0)
        frmAuswahlHilfe.ShowDialog()
        ' An empty number means nothing was chosen, so the field stays unchanged.
        If frmAuswahlHilfe.ausgewählteNummer = "" Then
            frmAuswahlHilfe.Dispose()
            Return
        End If
        If aktuellesInputfeld IsNot Nothing Then
            ' Setting Text raises TextChanged, so the account name label is refreshed right away.
            aktuellesInputfeld.Text = frmAuswahlHilfe.ausgewählteNummer
        End If
        frmAuswahlHilfe.Dispose()
    End Sub
End Class
