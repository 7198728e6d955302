' Holds the designer-generated part of a form built on the shared standard form, declaring four
' data tables, a reference to an account selection form and one label, none of them initialized in
' this part.
Imports InputFeld.clsInputFeldAufbau
Imports hvwAuswahlhilfen.clsAuswahlhilfen

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class welvoVik
    Inherits quariRa.hvwStandardForm

#Region "Zugriffe auf die DB"
    Private MaData As DataTable
    Private FaData As DataTable
    Private KkData As DataTable
    Private WaData As DataTable
#End Region

#Region "Eigene Klassen-Objekte"
    Private AuswKontoNr As String 'Kontonummer, die von eventuellen Auswahlhilfen kommt
    Private KontoAuswahl As hvwAuswahlhilfen.frmKonten
#End Region

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets methods declared with Handles Label15 receive this label's events.
    ''' </summary>
    Friend WithEvents Label15 As System.Windows.Forms.Label

End Class
