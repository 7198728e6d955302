''' <summary>
''' Sets up the shared frmBase selection dialog to list articles from ArDaten and search them by
''' code or name. The column list renames fields with AS, and the filters and Auswahl1Name use those
''' aliases, not the raw Ar* names. The base OK handler runs first, and the chosen code is then
''' copied out. Cancel clears it.
''' </summary>
Public Class frmArtikel
    Inherits frmBase
    ''' <summary>
    ''' Stays empty until OK is pressed and is emptied again on cancel, so an empty value means no
    ''' article was chosen.
    ''' </summary>
    Public auswahlArtikelCode As String = String.Empty

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        WindowTitle = "Artikel-Auswahlhilfe"

        Tabellenname = "ArDaten"

        Tabellenspalten = {
                           "ArKey AS ArtikelCode, ArKurztext AS Bezeichnung, " &
                           " ArText1 AS Text1, ArText2 AS Text2, " &
                           " ArArtikelPreis AS ArtikelPreis, ArKontoNr AS UmsatzErlösKonto, " &
                           " ArKontoNrKred AS WareneinsatzKonto, ArRabatt AS Rabatt " _
                          }
        WhereParameter = ""

        AnzahlOptionen = 2

        Option1Text = "Artikel-Code"
        Filter1 = "ArtikelCode"

        Option2Text = "Bezeichnung"
        Filter2 = "Bezeichnung"

        Auswahl1Name = "ArtikelCode"

        FormId = 826
    End Sub

    Public Overrides Sub cmdOK_Click(sender As Object, e As EventArgs)

        MyBase.cmdOK_Click(sender, e)
        auswahlArtikelCode = Auswahl1

    End Sub

    Public Overrides Sub cmdAbbruch_Click(sender As Object, e As EventArgs)

        MyBase.cmdAbbruch_Click(sender, e)

        auswahlArtikelCode = String.Empty
    End Sub

End Class
