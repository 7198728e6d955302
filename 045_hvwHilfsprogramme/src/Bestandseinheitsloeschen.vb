' Lets the user choose one Bestandseinheit by object and unit number, shows its address, and gives
' the base delete form the data object, table name, permission and warning text it works with.
' When either number field loses focus, or a unit is picked in the selection dialog,
' LadeBestandseinheit runs. It checks both fields, reads the unit's row and, if the row exists,
' builds _bestandseinheit through SetDatenObjekt. The start button is enabled only when the row
' exists, Zugriffsrecht equals 0 and _dataExchanger does not report the unit as the only one in
' its table. In that last case lblEinzigesObjekt is shown instead.
Option Strict Off
Option Explicit On
Public Class frmBeLöschen
    Inherits frmDatenobjektLöschen
#Region "Eigenschaften"
    ''' <summary>
    ''' Backing store for DatenObjekt, set by SetDatenObjekt from the current field values. It
    ''' matches the fields only after LadeBestandseinheit has reached that step.
    ''' </summary>
    Private _bestandseinheit As Bestandseinheit
    ''' <summary>
    ''' Set takes any IDatenObjekt, but with Option Strict Off the assignment is an implicit
    ''' narrowing to Bestandseinheit, so any other type fails at runtime with an invalid cast.
    ''' </summary>
    Protected Overrides Property DatenObjekt As IDatenObjekt
        Get
            Return _bestandseinheit
        End Get
        Set(value As IDatenObjekt)
            _bestandseinheit = value
        End Set
    End Property
    Protected Overrides ReadOnly Property Zugriffsrecht As hvwZwInfo.Zugriffsrechte.Berechtigung
        Get
            Return Info.Zugriffsrecht.BeLöschen
        End Get
    End Property
    Protected Overrides ReadOnly Property WarnungsHinweis As String
        Get
            Return "W A R N U N G:" & vbCrLf & vbCrLf &
                   "Mit dieser Auswahl löschen und entfernen Sie unwiderruflich eine Bestandseinheit " _
                   & vbCrLf &
                   "inklusive aller untergeordneten Daten dieser Bestandseinheit wie Bestandnehmer,  " &
                   vbCrLf &
                   "Vorschreibungen, Bestandnehmerbuchungen usw."
        End Get
    End Property
    ''' <summary>
    ''' The same table that GetBestandseinheitsRow queries and that is passed to
    ''' _dataExchanger.IstEinzigesObjekt.
    ''' </summary>
    Protected Overrides ReadOnly Property TableName As String
        Get
            Return "BestandseinheitsDaten"
        End Get
    End Property
#End Region
#Region "Methoden"
    Protected Overrides Sub Auswahlhilfe()
        Dim auswahlfrm As hvwAuswahlhilfen.frmBestandseinheiten = Nothing
        Try
            auswahlfrm = New hvwAuswahlhilfen.frmBestandseinheiten
            auswahlfrm.init(Info, True, 0, 0)
            auswahlfrm.ShowDialog()
            ' A number of 0 or less counts as no selection and leaves the fields and the loaded
            ' unit as they were.
            If auswahlfrm.ausgewählteObjNr > 0 Then
                Me.inpObjNr.Text = auswahlfrm.ausgewählteObjNr
                Me.inpBeNr.Text = auswahlfrm.ausgewählteBeNr
                LadeBestandseinheit()
            End If
        Catch ex As Exception
            err.ProgrammName = "frmBeLöschen, in AuswahlHilfe"
            err.VbStandardFehler(ex)
        Finally
            auswahlfrm.Dispose()
        End Try

    End Sub
    Protected Overrides Function SicherheitsfrageWurdeBestaetigt() As Boolean
        ' Both fields go through CInt, so numeric input is required. Only a Yes answer returns
        ' True.
        Return MsgBox("Wollen Sie die Bestandseinheit " & funktionen.FormatObjBeBn(CInt(inpObjNr.Text), CInt(inpBeNr.Text), 0, "-", 0) & " wirklich unwiderruflich löschen?", vbYesNo, "Sicherheitsfrage") = vbYes
    End Function
    Protected Overrides Sub SetDatenObjekt()
        Me._bestandseinheit = New Bestandseinheit(CInt(inpObjNr.Text), CInt(inpBeNr.Text))
    End Sub
    ''' <summary>
    ''' Handles Leave on both number fields, so the unit is reloaded whichever field the user
    ''' leaves.
    ''' </summary>
    Private Sub inpBeNr_Leave(sender As Object, e As EventArgs) Handles inpBeNr.Leave, inpObjNr.Leave
        LadeBestandseinheit()
    End Sub
    Private Sub LadeBestandseinheit()
        Try
            If Not SindNummernVollständig() Then Exit Sub
            Dim beRow = GetBestandseinheitsRow()
            ' First setting of the button: off if no row was found or Zugriffsrecht is not 0. Once
            ' a row is found, the assignment further down replaces it.
            Me.cmdStart.Enabled = beRow IsNot Nothing AndAlso Me.Zugriffsrecht = 0
            If beRow Is Nothing Then
                lblAnschrift.Text = "Bestandeinheit nicht existent"
                Return
            End If

            lblAnschrift.Text = beRow("BeStrasse") & " Tür: " & beRow("BeTuerNr") & ", " & beRow("BePlz") & " " & beRow("BeOrt")
            SetDatenObjekt()
            ' Replaces the earlier button state. A unit that IstEinzigesObjekt reports as the only
            ' one in BestandseinheitsDaten stays undeletable even with Zugriffsrecht 0, and
            ' lblEinzigesObjekt is made visible.
            cmdStart.Enabled = Not _dataExchanger.IstEinzigesObjekt(TableName) AndAlso Me.Zugriffsrecht = 0
            lblEinzigesObjekt.Visible = _dataExchanger.IstEinzigesObjekt(TableName)

        Catch ex As Exception
            err.ProgrammName = "frmBeLöschen, in LadeBestandseinheit"
            err.VbStandardFehler(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Clears the address, the name and the start button when the numbers are incomplete, so a unit
    ''' loaded earlier cannot stay selected for deletion.
    ''' </summary>
    Private Function SindNummernVollständig() As Boolean
        If Not IstBeObjNrValid() Then
            lblAnschrift.Text = ""
            lblName.Text = ""
            cmdStart.Enabled = False
            Return False
        End If
        Return True
    End Function
    Private Function GetBestandseinheitsRow() As DataRow
        Try
            Using dbCon As New hvwDBCon.hvwDBConNET
                dbCon.pfad = Info.HvDbPfadMand
                Dim dt As DataTable =
                        dbCon.abfrageAusführen(
                            "SELECT * FROM BestandseinheitsDaten WHERE BeObjNr = " &
                            CInt(inpObjNr.Text) & " AND BeBeNr = " & CInt(inpBeNr.Text))
                ' An unknown ObjNr/BeNr pair gives Nothing, which LadeBestandseinheit shows as
                ' non-existent. A failed query also returns Nothing after the error is reported.
                If dt.Rows.Count = 0 Then Return Nothing
                Return dt.Rows(0)
            End Using
        Catch ex As Exception
            err.ProgrammName = "frmBeLöschen, in GetBestandseinheitsRow"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try
    End Function
    Private Function IstBeObjNrValid() As Boolean
        Try
            ' Uses And rather than AndAlso, so every check runs. Empty text and the literal "0"
            ' are rejected, and IsNumeric rejects other text; for example ObjNr "5" with BeNr "0"
            ' gives False.
            Return inpObjNr.Text <> "" And inpObjNr.Text <> "0" And inpBeNr.Text <> "" And inpBeNr.Text <> "0" _
                  And IsNumeric(inpObjNr.Text) And IsNumeric(inpBeNr.Text)
        Catch ex As Exception
            err.ProgrammName = "frmBeLöschen, in GetBestandseinheitsRow"
            err.VbStandardFehler(ex)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' On invalid numbers it shows an error balloon for 5000 ms and returns False.
    ''' </summary>
    Protected Overrides Function SindEingabenValid() As Boolean
        If Not IstBeObjNrValid() Then
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde eine ungültige Objekt- und/oder Bestandseinheits-Nummer angegeben.", ToolTipIcon.Error)
            Return False
        End If
        Return True
    End Function
#End Region

End Class
