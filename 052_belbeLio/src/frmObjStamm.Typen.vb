' Part of the form class that calls DatenbankenSchließen whenever the form is shown, hidden or
' closed, and holds the enums and calculation record type the form uses. VoKalkSatz acts both as
' one record and as a list: addSatz appends a new, filled VoKalkSatz to the calling instance's own
' array.
Partial Public Class frmObjStamm
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' VisibleChanged fires on both showing and hiding, so this runs on every visibility flip, not
    ''' only when the form is hidden.
    ''' </summary>
    Private Sub DatenbankenSchließen_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        DatenbankenSchließen()
    End Sub

    Private Sub DatenbankenSchließen_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        DatenbankenSchließen()
    End Sub

#Region "Enums"

    Public Enum ZustandKontonummer As Integer
        leer = 0
        gültig = 1
        ungültig = 2
    End Enum

    Public Enum InaktiveAnzeige As Integer
        alleAnzeigen = 0
        nurAktive = 1
        nurInaktive = 2
    End Enum

    Public Enum HonorarTyp As Integer
        keine = 0
        Monat = 1
        Quartal = 2
        Halbjahr = 3
        Jahr = 4
    End Enum

    ''' <summary>
    ''' No member has value 0, so an unassigned variable of this type holds 0, which matches no
    ''' named value.
    ''' </summary>
    Public Enum BkOderHe
        BkHonorare = 1
        HeHonorare = 2
    End Enum

#End Region

#Region "Class VoKalkSatz"

    Public Class VoKalkSatz
        Public voArt As String
        Public voBetragFaktor As Decimal
        Public voStart As Date      'Datum ab dem die Prop. gültig ist
        Public voEnde As Date       'Datum bis zu dem die Prop. gültig ist

        Public voPoNr As Integer
        Public voSchlPos As Integer

        ''' <summary>
        ''' Stays Nothing until the first addSatz call on this instance.
        ''' </summary>
        Public arrVoKalkSaetze() As VoKalkSatz

        Public grdRowIndex As Integer      'Datagridview RowIndex

        Public voRollBeginn As Date
        Public voRollEnde As Date

        Public voNeuerBetrag As Decimal

        ''' <summary>
        ''' Omitted RollBeginn or RollEnde become Date.MinValue, the Nothing of Date. For example,
        ''' with three entries present the array grows to four and the new record lands at index 3.
        ''' </summary>
        Public Sub addSatz(ByVal Art As String, ByVal Faktor As Decimal, ByVal Start As Date, ByVal Ende As Date, ByVal PoNr As Integer, SchlPos As Integer, ByVal RowInd As Integer, Optional ByVal RollBeginn As Date = Nothing, Optional ByVal RollEnde As Date = Nothing, Optional ByVal neuerGesBetrag As Decimal = 0D)
            Dim intSchnittGr As Integer = 1

            If Not IsNothing(arrVoKalkSaetze) Then
                intSchnittGr = arrVoKalkSaetze.Count + 1
            End If

            ' Array.Resize copies the existing entries into a new array one longer, so each call
            ' reallocates.
            Array.Resize(arrVoKalkSaetze, intSchnittGr)
            arrVoKalkSaetze(intSchnittGr - 1) = New VoKalkSatz

            With arrVoKalkSaetze(intSchnittGr - 1)
                .voArt = Art
                .voBetragFaktor = Faktor
                .voStart = Start
                .voEnde = Ende
                .voPoNr = PoNr
                .voSchlPos = SchlPos
                .grdRowIndex = RowInd

                .voRollBeginn = RollBeginn
                .voRollEnde = RollEnde

                .voNeuerBetrag = neuerGesBetrag
            End With

        End Sub

    End Class

#End Region

End Class
