''' <summary>
''' Dialog that collects a year, an object number and, for billing kinds whose record carries one,
''' an extra number, handing them back through public fields once the form closes. Call init before
''' showing it. Confirming parses each box and sets any value that fails to parse to zero.
''' Cancelling zeroes the year and object number.
''' </summary>
Public Class frmNeueJahreszeile
    Public auswJahr As Integer
    Public auswObjNr As Integer
    Public auswBeHeNr As Integer = 0
    Private _abrArt As AbrArt
    '
    Public Sub init(ByVal abrArt As AbrArt, ByVal jahr As Integer)
        _abrArt = abrArt
        ' A year of zero falls back to the current year minus one.
        If jahr = 0 Then jahr = Now.Year - 1
        auswJahr = jahr
        inpAbrJahr.Text = jahr.ToString()
    End Sub
    '
    Private Sub tsAuswahlOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsAuswahlOk.Click
        AuswahlÜbernehmen()
    End Sub
    ''' <summary>
    ''' Eingegebene Jahreszeile übernehmen
    ''' </summary>
    Private Sub AuswahlÜbernehmen()
        '------- Variablen auffüllen, alle fehleingaben nullen, dann wird die zeile nicht hinzugefügt
        Dim OK As Boolean
        OK = Integer.TryParse(inpAbrJahr.Text, auswJahr)
        If Not OK Then
            auswJahr = 0
        End If
        OK = Integer.TryParse(inpObjNr.Text, auswObjNr)
        If Not OK Then
            auswObjNr = 0
        End If
        ' The extra number is read only when the record for this billing kind has one. Otherwise
        ' auswBeHeNr keeps its earlier value, zero unless set before.
        Dim abrSatz = New AbrechnugsSatz(_abrArt)
        If abrSatz.HatBeHeNr Then
            OK = Integer.TryParse(inpBeHeNr.Text, auswBeHeNr)
            If Not OK Then
                auswBeHeNr = 0
            End If
        End If

        Me.Close()
    End Sub

    Private Sub frmNeueJahreszeile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Abbrechen()
        End If
    End Sub

    Private Sub frmNeueJahreszeile_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Lets the form see Escape before the focused control does, so the KeyDown handler can
        ' cancel.
        Me.KeyPreview = True
        inpObjNr.MaxLength = CInt(GlobaleProperties.HvwProperties.hvwProperties.MaxObjNrLength)
        inpObjNr.MaxWert = GlobaleProperties.HvwProperties.hvwProperties.MaxObjNrLength

        Dim abrSatz = New AbrechnugsSatz(_abrArt)
        ' The extra-number box stays hidden unless this billing kind uses it, matching the check
        ' in AuswahlÜbernehmen.
        If abrSatz.HatBeHeNr Then
            lblBeHeNr.Visible = True
            inpBeHeNr.Visible = True
        End If
    End Sub

    Private Sub tsAbbrechen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsAbbrechen.Click
        Abbrechen()
    End Sub
    ''' <summary>
    ''' Änderungen verwerfen
    ''' </summary>
    Private Sub Abbrechen()
        auswJahr = 0
        auswObjNr = 0
        Me.Close()
    End Sub
End Class
