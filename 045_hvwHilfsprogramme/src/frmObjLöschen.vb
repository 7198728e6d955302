' Lets the user permanently delete a whole Objekt identified by a single object number; the second
' number field is hidden. The number is typed in or picked in the selection dialog, and both paths
' end in LadeObjekt. That method validates the number, reads the ObjDaten row, fills the labels,
' builds the Objekt for the current Buchungsjahr through SetDatenObjekt, and sets the start
' button. The overridden members give the base form the data object, access right, warning text,
' table name, confirmation and input check.
Imports GlobaleProperties
Imports hvwDBCon
Imports hvwZwInfo
Imports quariRa
Imports hvwAllgError
Imports hvwAuswahlhilfen
Imports InputFeld
Imports combit.ListLabel24
Imports hvwAdressStamm
Imports prileVex
Imports hvwNeuAnlagen
Imports AdressLabel

Partial Public Class frmObjLöschen

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Backing field for DatenObjekt, replaced by SetDatenObjekt with an Objekt for the entered
    ''' number and Info.Buchungsjahr.
    ''' </summary>
    Private _objekt As Objekt
    Protected Overrides Property DatenObjekt As IDatenObjekt
        Get
            Return _objekt
        End Get
        Set
            _objekt = Value
        End Set
    End Property

    Protected Overrides ReadOnly Property Zugriffsrecht As Zugriffsrechte.Berechtigung
        Get
            Return Info.Zugriffsrecht.ObjLöschen
        End Get
    End Property

    Protected Overrides ReadOnly Property WarnungsHinweis As String
        Get
            Return "W A R N U N G:

Mit dieser Auswahl löschen und entfernen Sie unwiderruflich ein gesamtes Objekt
inklusive aller untergeordneten Daten dieses Objektes wie Bestandseinheiten,
Bestandnehmer, Bestandnehmerbuchungen und Objektbuchungen."


        End Get
    End Property

    Protected Overrides ReadOnly Property TableName As String
        Get
            Return "ObjDaten"
        End Get
    End Property

    Protected Overrides Sub Auswahlhilfe()
        Dim ost As frmObjekte = Nothing
        Try
            ost = New frmObjekte()
            ost.init(Info, True, 0, 0)

            ost.ShowDialog()

            ' A picked number is taken over only if it is above zero; closing the dialog without a
            ' choice leaves the field unchanged.
            If ost.ausgewählteNummer > 0 Then
                inpObjNr.Text = ost.ausgewählteNummer
                LadeObjekt()
            End If

        Catch ex As Exception
            err.ProgrammName = "frmObjLöschen, in AuswahlHilfe"
            err.VbStandardFehler(ex)
        Finally
            ost.Dispose()
        End Try

    End Sub

    Private Sub inpObjNr_Leave(sender As Object, e As EventArgs) Handles inpObjNr.Leave
        LadeObjekt()
    End Sub

    Private Sub LadeObjekt()
        Try
            If Not SindNummernVollständig() Then Exit Sub

            Dim objRow As DataRow = GetObjektRow()

            ' The button is first enabled on existence and a zero access right value, then
            ' recomputed below after the data object is built.
            cmdStart.Enabled = (objRow IsNot Nothing) AndAlso (Zugriffsrecht = 0)
            If objRow Is Nothing Then
                lblAnschrift.Text = "Objekt nicht existent"
                lblName.Text = ""
                Exit Sub
            End If

            lblName.Text = objRow("ObjBezeichnung")

            lblAnschrift.Text = objRow("ObjAnschrift") & ", " & objRow("ObjPlz") & " " & objRow("ObjOrt")

            SetDatenObjekt()
            ' This overrides the first assignment. An object that IstEinzigesObjekt reports as the
            ' only row in ObjDaten cannot be deleted, and the explanatory label is shown instead.
            cmdStart.Enabled = (Not _dataExchanger.IstEinzigesObjekt(TableName)) AndAlso (Zugriffsrecht = 0)

            lblEinzigesObjekt.Visible = _dataExchanger.IstEinzigesObjekt(TableName)

        Catch ex As Exception
            err.ProgrammName = "frmObjLöschen, in LadeObjekt"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Function SindNummernVollständig() As Boolean
        Dim bnr = IstObjNrValid()
        If Not bnr Then
            lblAnschrift.Text = ""
            lblName.Text = ""
            cmdStart.Enabled = False
            Return False
        End If
        Return True

    End Function

    Private Function GetObjektRow() As DataRow
        Try
            Using hb As New hvwDBConNET

                hb.pfad = Info.HvDbPfadMand
                ' Runs only after IstObjNrValid has passed, so CInt gets a numeric string. No
                ' match or an error yields Nothing, which LadeObjekt shows as a missing object.
                Dim tab As DataTable = hb.abfrageAusführen("SELECT * FROM ObjDaten WHERE ObjNummer = " & CInt(inpObjNr.Text))
                If tab.Rows.Count = 0 Then Return Nothing
                Return tab.Rows(0)

            End Using

        Catch ex As Exception
            err.ProgrammName = "frmObjLöschen, in GetObjektRow"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try

    End Function

    Private Function GetAlleObjekte() As DataTable
        Try
            Using hb As New hvwDBConNET

                hb.pfad = Info.HvDbPfadMand
                ' Returns every object ordered by number, or Nothing after a reported error.
                Return hb.abfrageAusführen("SELECT * FROM ObjDaten ORDER BY ObjNummer;")

            End Using

        Catch ex As Exception
            err.ProgrammName = "frmObjLöschen, in GetObjektRow"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try

    End Function

    Protected Overrides Sub SetDatenObjekt()
        _objekt = New Objekt(CInt(inpObjNr.Text), Info.Buchungsjahr)
    End Sub

    Protected Overrides Function SicherheitsfrageWurdeBestaetigt() As Boolean
        Return MsgBox("Wollen Sie das Objekt " & funktionen.FormatObjBeBn(CInt(inpObjNr.Text), 0, 0, "-", 0) & " wirklich unwiderruflich löschen?", vbYesNo, "Sicherheitsfrage") = vbYes
    End Function

    Protected Overrides Function SindEingabenValid() As Boolean
        Dim bnr = IstObjNrValid()
        If Not bnr Then
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde keine oder eine ungültige Objeknummer angegeben.", ToolTipIcon.Error)
        End If
        Return bnr
    End Function

    Private Function IstObjNrValid() As Boolean
        Try
            ' AndAlso skips IsNumeric when the text is empty or 0. For example, 15 passes, while 0
            ' or abc fail.
            Return (Not (inpObjNr.Text = "" Or inpObjNr.Text = "0") AndAlso
             IsNumeric(inpObjNr.Text))
        Catch ex As Exception
            err.ProgrammName = "frmObjLöschen, in GetObjektRow"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Objects need only one number, so the second number field is hidden when the form loads.
    ''' </summary>
    Private Sub frmObjLöschen_NEU_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        inpBeNr.Visible = False
    End Sub
End Class
