' Sets up a debtor or creditor selection dialog whose columns, query and filters depend on the
' AufrufArt given to the constructor. Debitor and Kreditor list name and street; the Konten
' variants list bank account details. Both variants join AdDaten to AdressStamm and restrict on
' AdArtCode. After OK the account number and address number of the chosen row are copied into
' public fields, and cancel sets both to -1.
Imports MultiSelectGrid
Imports hvwDBCon
Imports hvwAllgError
Imports JetOleDb
Public Class frmDebKred
    Public Enum AufrufArt
        Debitor = 1
        Kreditor = 2
        DebitorKonten = 3
        KreditorKonten = 4
    End Enum

    ''' <summary>
    ''' Nothing assigned to a Decimal is 0, so ausgewählteNr reads 0 until a button handler has run.
    ''' </summary>
    Public ausgewählteNr As Decimal = Nothing
    Public ausgewAdrNr As Integer = -1

    Public Sub New(ByVal FormArt As AufrufArt)

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        WindowTitle = IIf((FormArt = AufrufArt.Debitor) OrElse (FormArt = AufrufArt.DebitorKonten), "Debitoren", "Kreditoren") & "-Auswahlhilfe"

        Tabellenname = "AdDaten"
        If (FormArt = AufrufArt.Debitor) Or (FormArt = AufrufArt.Kreditor) Then
            Tabellenspalten = {"RTrim(AdressStamm.AdrName) as Kundenname", "RTrim(AdressStamm.AdrName2) AS Kundenname2", "RTrim(AdressStamm.AdrStrasse) AS Anschrift",
                               "AdDaten.AdNr AS Nummer", "AdDaten.AdKontoTypus AS Kontotypus", "AdDaten.AdrNr"}
            ' The enum value is used directly as AdArtCode, so Debitor gives 1 and Kreditor gives
            ' 2. The fragment begins with a join, so it carries more than a WHERE clause.
            WhereParameter = " INNER JOIN AdressStamm ON AdDaten.AdrNr = AdressStamm.AdrNummer" _
                            & " WHERE AdArtCode = " & CInt(FormArt) _
                            & " ORDER BY AdName"
            AnzahlOptionen = 2

            Option1Text = "Name"
            Filter1 = "Kundenname"

            Option2Text = "Nummer"
            Filter2 = "Nummer"

            ' Only this branch sets up and shows the fifth filter, labelled Namensteile and
            ' matching on ADRName.
            Option5Text = "Namensteile"
            Filter5 = "ADRName"

            rdFilter5.Visible = True
            Auswahl1Name = "Nummer"

        ElseIf (FormArt = AufrufArt.DebitorKonten) Or (FormArt = AufrufArt.KreditorKonten) Then
            ' Maps the Konten values onto the same codes as the plain values. For example,
            ' KreditorKonten (4) gives AdArtCode 2.
            Dim myAdArtCode As Integer = 0
            If FormArt = AufrufArt.DebitorKonten Then
                myAdArtCode = 1
            ElseIf FormArt = AufrufArt.KreditorKonten Then
                myAdArtCode = 2
            End If
            Tabellenspalten = {"RTrim(AdressStamm.AdrName) as Kundenname", "AdDaten.AdNr AS Nummer", "AdDaten.AdBankKto", "AdDaten.AdBankKtoBezeich", "AdDaten.AdBlz", "AdDaten.AdIBAN", "AdDaten.AdBIC",
                               "AdDaten.AdrNr"}
            WhereParameter = " INNER JOIN AdressStamm ON AdDaten.AdrNr = AdressStamm.AdrNummer" _
                            & " WHERE AdArtCode = " & CStr(myAdArtCode) _
                            & " ORDER BY AdNr"
            AnzahlOptionen = 3

            Option1Text = "Name"
            Filter1 = "Kundenname"

            Option2Text = "Nummer"
            Filter2 = "Nummer"

            Option3Text = "Konto-Bezeichnung"
            Filter3 = "AdBankKtoBezeich"

            Auswahl1Name = "Nummer"
        End If
        ' This is set outside both branches, so an AufrufArt value other than 1 to 4 skips both
        ' and leaves only this name and FormId configured.
        Auswahl2Name = "AdrNr"

        FormId = 72

    End Sub

    Public Overrides Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MyBase.cmdOK_Click(sender, e)
        ausgewählteNr = Auswahl1
        ausgewAdrNr = Convert.ToInt32(Auswahl2)
    End Sub

    Public Overrides Sub cmdAbbruch_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MyBase.cmdAbbruch_Click(sender, e)
        ausgewählteNr = -1
        ausgewAdrNr = -1
    End Sub

End Class
