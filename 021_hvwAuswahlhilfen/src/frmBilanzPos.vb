' Selection dialog for balance-sheet positions: the constructor configures frmBase with a query
' over BilanzPos, one text filter and five return columns, and on OK the parts of the chosen
' position are copied into BPos. The query returns seven columns; when the form is shown,
' GridVorbereiten relabels the first six and hides the seventh, which is the raw numeric side
' code. ausgewählteNummer works as a status flag: 0 before any button is pressed, 1 after OK, -1
' after cancel.
Imports System.Windows.Forms
Imports DatenbankZugriff
Imports System.ComponentModel
Imports Forms = System.Windows.Forms

Public Class frmBilanzPos
    Inherits hvwAuswahlhilfen.frmBase

    Public ausgewählteNummer As Integer = 0
    ''' <summary>
    ''' Holds one position's key: intAktKz is the numeric side code, and the four strings are the
    ''' letter, Roman, Arabic and small-letter levels as stored.
    ''' </summary>
    Public Structure BilPos
        Public intAktKz As Integer
        Public strABC As String
        Public strRom As String
        Public strArab As String
        Public strabcklein As String
    End Structure
    Public BPos As BilPos


    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        WindowTitle = "Bilanzpositionen-Auswahlhilfe" ' Festlegen der Überschrift über dem Grid
        Tabellenname = "BilanzPos"

        ' The nested IIf maps BilPosAktPass 1, 2 and 3 to Aktiva, Passiva and VuG, and any other
        ' value to 'keine Def.', for display. The raw value is selected again as the last column
        ' so it can be returned. Example: a row with BilPosAktPass 2 shows 'Passiva' in column 0
        ' and still yields 2 through Auswahl1.
        FullSelect = "SELECT  IIf([BilanzPos]![BilPosAktPass]=1,'Aktiva',IIf([BilanzPos]![BilPosAktPass]=2,'Passiva'," & _
            "IIf([BilanzPos]![BilPosAktPass]=3,'VuG','keine Def.'))) AS Ausdr1, " & _
        " BilPosABC, BilPosRöm, BilPosArab, BilPosABCklein, BilPosText,BilPosAktPass " & _
        " FROM BilanzPos ORDER BY BilPosAktPass, BilPosABC, BilPosRöm, BilPosArab, BilPosABCklein"

        WhereParameter = ""
        AnzahlOptionen = 1
        Option1Text = "Text"
        Filter1 = "BilPosText"
        Auswahl1Name = "BilPosAktPass"
        Auswahl2Name = "BilPosABC"
        Auswahl3Name = "BilPosRöm"
        Auswahl4Name = "BilPosArab"
        Auswahl5Name = "BilPosABCklein"

        FormId = 64
    End Sub
    Public Overrides Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MyBase.cmdOK_Click(sender, e)

        ' CInt on the text of the hidden BilPosAktPass column; the other levels stay strings.
        BPos.intAktKz = CInt(Auswahl1)
        BPos.strABC = Auswahl2
        BPos.strRom = Auswahl3
        BPos.strArab = Auswahl4
        BPos.strabcklein = Auswahl5

        ausgewählteNummer = 1
    End Sub

    Public Overrides Sub cmdAbbruch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MyBase.cmdAbbruch_Click(sender, e)
        ausgewählteNummer = -1
    End Sub

    ''' <summary>
    ''' Column indexes follow the SELECT order, so any change there must be mirrored here. Hiding
    ''' index 6 stops the raw side code from showing next to its translated form in column 0.
    ''' MultiSelect decides which of the two grids receives this layout.
    ''' </summary>
    Private Sub GridVorbereiten()
        Try
            If Me.MultiSelect Then
                Me.auswGrid.AutoSizeColumnsMode = Forms.DataGridViewAutoSizeColumnsMode.None
                Me.auswGrid.Columns(0).HeaderText = "Akt,Pass,VuG"
                Me.auswGrid.Columns(1).HeaderText = "A,B,C"
                Me.auswGrid.Columns(2).HeaderText = "I,II,III"
                Me.auswGrid.Columns(3).HeaderText = "1,2,3"
                Me.auswGrid.Columns(4).HeaderText = "a,b,c"
                Me.auswGrid.Columns(5).HeaderText = "Positionstext"
                Me.auswGrid.Columns(0).Width = 100
                Me.auswGrid.Columns(1).Width = 40
                Me.auswGrid.Columns(2).Width = 40
                Me.auswGrid.Columns(3).Width = 40
                Me.auswGrid.Columns(4).Width = 40
                Me.auswGrid.Columns(5).Width = 600
                Me.auswGrid.Columns(6).Visible = False
            Else
                Me.auswGridAlt.AutoSizeColumnsMode = Forms.DataGridViewAutoSizeColumnsMode.None
                Me.auswGridAlt.Columns(0).HeaderText = "Akt,Pass,VuG"
                Me.auswGridAlt.Columns(1).HeaderText = "A,B,C"
                Me.auswGridAlt.Columns(2).HeaderText = "I,II,III"
                Me.auswGridAlt.Columns(3).HeaderText = "1,2,3"
                Me.auswGridAlt.Columns(4).HeaderText = "a,b,c"
                Me.auswGridAlt.Columns(5).HeaderText = "Positionstext"
                Me.auswGridAlt.Columns(0).Width = 100
                Me.auswGridAlt.Columns(1).Width = 40
                Me.auswGridAlt.Columns(2).Width = 40
                Me.auswGridAlt.Columns(3).Width = 40
                Me.auswGridAlt.Columns(4).Width = 40
                Me.auswGridAlt.Columns(5).Width = 600
                Me.auswGridAlt.Columns(6).Visible = False
            End If
        Catch ex As Exception
            err.ProgrammName = "frmBilanzPos, in GridVorbereiten"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The layout is applied on Shown, after construction, so the columns it indexes must exist by
    ''' then.
    ''' </summary>
    Private Sub frmBilanzPos_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.GridVorbereiten()
    End Sub
End Class
