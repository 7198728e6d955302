''' <summary>
''' Sets up a transfer selection dialog over either the Überweisungen or the VorrÜberweisungen
''' table, chosen by the UeArt passed in; each table has its own columns and filters. Both list only
''' rows with UeAktivKz = 0, highest UeNr first. After OK the chosen UeNr is in ausgewählteNummer;
''' after cancel it is -1.
''' </summary>
Public Class frmUeberweisNummer
    Public Enum UeArt As Integer
        Ueberweisung = 0
        VorratUeberweisung = 1
    End Enum

    Public ausgewählteNummer As Decimal = -1

    Public Sub New(ByVal FormArt As UeArt)

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        If FormArt = UeArt.Ueberweisung Then
            WindowTitle = "Überweisungen-Auswahlhilfe"
            Tabellenname = "Überweisungen"
            Tabellenspalten = {"UeNr", "UeBuchArt", "UeDatum", "UeZpflBankkonr", "UeZpflBIC", "UeEmpfName", "UeEmpfBIC"}
            ' UeBuchArt only orders rows that share the same UeNr.
            WhereParameter = " WHERE UeAktivKz = 0 ORDER BY UeNr DESC, UeBuchArt ASC"
            AnzahlOptionen = 3

            Option1Text = "Überweisungsnummer"
            Filter1 = "UeNr"

            Option2Text = "Datum"
            Filter2 = "UeDatum"

            Option3Text = "Empfängername"
            Filter3 = "UeEmpfName"

            Auswahl1Name = "UeNr"
        ElseIf FormArt = UeArt.VorratUeberweisung Then
            WindowTitle = "Vorr.Überweisungen-Auswahlhilfe"
            Tabellenname = "VorrÜberweisungen"
            ' This variant shows the execution mark and UeObNr instead of booking type and date,
            ' so its second filter searches UeDurchfMerkmal.
            Tabellenspalten = {"UeNr", "UeDurchfMerkmal", "UeZpflBankkonr", "UeZpflBIC", "UeEmpfName", "UeEmpfBIC", "UeObNr"}
            WhereParameter = " WHERE UeAktivKz = 0 ORDER BY UeNr DESC, UeBuchArt ASC"
            AnzahlOptionen = 3

            Option1Text = "Überweisungsnummer"
            Filter1 = "UeNr"

            Option2Text = "Durchführ-Merkmal"
            Filter2 = "UeDurchfMerkmal"

            Option3Text = "Empfängername"
            Filter3 = "UeEmpfName"

            Auswahl1Name = "UeNr"
        End If

        FormId = 90

    End Sub

    Public Overrides Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MyBase.cmdOK_Click(sender, e)
        ausgewählteNummer = Auswahl1
    End Sub

    Public Overrides Sub cmdAbbruch_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MyBase.cmdAbbruch_Click(sender, e)
        ausgewählteNummer = -1
    End Sub

End Class
