' Lets the user permanently delete a Hauseigentümer record identified by object number and owner
' number, which is entered in inpBeNr. The numbers are typed in or picked in the selection dialog,
' and both paths end in LadeHauseigentuemer. That method validates the numbers, looks up the row,
' fills the labels, builds the data object through SetDatenObjekt, and decides whether the start
' button is enabled. The overridden members supply the base form with the data object, access
' right, warning text, table name, confirmation and input check.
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

Partial Public Class frmHeLöschen

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Backing field for DatenObjekt, replaced by SetDatenObjekt each time an existing owner is
    ''' loaded.
    ''' </summary>
    Private _hauseigentümer As Hauseigentuemer
    Protected Overrides Property DatenObjekt As IDatenObjekt
        Get
            Return _hauseigentümer
        End Get
        Set
            _hauseigentümer = Value
        End Set
    End Property

    Protected Overrides ReadOnly Property Zugriffsrecht As Zugriffsrechte.Berechtigung
        Get
            Return Info.Zugriffsrecht.HeLöschen
        End Get
    End Property

    Protected Overrides ReadOnly Property WarnungsHinweis As String
        Get
            Return "W A R N U N G:

Mit dieser Auswahl löschen und entfernen Sie unwiderruflich einen
Hauseigentümer-Stamm inklusive aller untergeordneten Daten dieses
Hauseigentümers wie He-Buchungen und He-Salden

Veränderungen in der Objekt-/Kanzleibuchhaltung (He-Sammelkonto)
werden nicht durchgeführt."


        End Get
    End Property

    Protected Overrides ReadOnly Property TableName As String
        Get
            Return "HauseigentümerDaten"
        End Get
    End Property

    Protected Overrides Sub Auswahlhilfe()
        Dim hew As frmHauseigentuemer = Nothing
        Try

            hew = New frmHauseigentuemer()
            hew.init(Info, True, 0, 0)

            hew.ShowDialog()

            ' A number above zero means a row was picked, so both numbers are taken over and the
            ' owner is loaded at once.
            If hew.ausgewählteObjNr > 0 Then
                inpObjNr.Text = hew.ausgewählteObjNr
                inpBeNr.Text = hew.ausgewählteHeNr
                LadeHauseigentuemer()
            End If

        Catch ex As Exception
            err.ProgrammName = "frmHeLöschen, in AuswahlHilfe"
            err.VbStandardFehler(ex)
        Finally
            hew.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Leaving either number field reloads, so the labels and the start button follow every edit.
    ''' </summary>
    Private Sub inpBeNr_Leave(sender As Object, e As EventArgs) Handles inpBeNr.Leave, inpObjNr.Leave
        LadeHauseigentuemer()
    End Sub

    Private Sub LadeHauseigentuemer()
        Try
            If Not SindNummernVollständig() Then Exit Sub

            Dim heRow As DataRow = GetHauseigentuemerRow()

            ' The button is first enabled only when the owner exists and the access right value is
            ' zero. It is recomputed below once the data object is set.
            cmdStart.Enabled = (heRow IsNot Nothing) AndAlso (Zugriffsrecht = 0)
            If heRow Is Nothing Then
                lblAnschrift.Text = "Hauseigentümer nicht existent"
                lblName.Text = ""
                Exit Sub
            End If

            lblName.Text = heRow("HeName")

            ' A DBNull door number is left out, so the address reads street, optional Tür part,
            ' comma, postcode and town.
            lblAnschrift.Text = heRow("HeStrasse") &
                IIf(IsDBNull(heRow("HeTürNr")), "", " Tür: " & heRow("HeTürNr")) & ", " &
                heRow("HePlz") & " " &
                heRow("HeOrt")

            SetDatenObjekt()
            ' This second assignment overrides the first. Deletion stays blocked while
            ' IstEinzigesObjekt reports this as the only record in HauseigentümerDaten, and the
            ' explanatory label is shown in that case.
            cmdStart.Enabled = (Not _dataExchanger.IstEinzigesObjekt(TableName)) AndAlso (Zugriffsrecht = 0)

            lblEinzigesObjekt.Visible = _dataExchanger.IstEinzigesObjekt(TableName)

        Catch ex As Exception
            err.ProgrammName = "frmHeLöschen, in LadeHauseigentuemer"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Function SindNummernVollständig() As Boolean
        Dim bnr = IstHeObjNrValid()
        If Not bnr Then
            lblAnschrift.Text = ""
            lblName.Text = ""
            cmdStart.Enabled = False
            Return False
        End If
        Return True

    End Function

    ''' <summary>
    ''' No match and an error both return Nothing, which LadeHauseigentuemer shows as a missing
    ''' owner. CInt is reached only after SindNummernVollständig has accepted both fields.
    ''' </summary>
    Private Function GetHauseigentuemerRow() As DataRow
        Try
            Using hb As New hvwDBConNET

                hb.pfad = Info.HvDbPfadMand
                Dim tab As DataTable = hb.abfrageAusführen("SELECT * FROM HauseigentümerDaten " &
                                                           " WHERE HeObjNr = " & CInt(inpObjNr.Text) & " AND HeHeNr = " & CInt(inpBeNr.Text))
                If tab.Rows.Count = 0 Then Return Nothing
                Return tab.Rows(0)

            End Using

        Catch ex As Exception
            err.ProgrammName = "frmHeLöschen, in GetHauseigentuemerRow"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try

    End Function

    Protected Overrides Sub SetDatenObjekt()
        _hauseigentümer = New Hauseigentuemer(CInt(inpObjNr.Text), CInt(inpBeNr.Text))
    End Sub

    Protected Overrides Function SicherheitsfrageWurdeBestaetigt() As Boolean
        ' Returns True only when the user answers Yes.
        Return MsgBox("Wollen Sie den Hauseigentümer " & funktionen.FormatObjBeBn(CInt(inpObjNr.Text), CInt(inpBeNr.Text), 0, "-", 0) & " " & lblName.Text & " wirklich unwiderruflich löschen?", vbYesNo, "Sicherheitsfrage") = vbYes
    End Function

    Protected Overrides Function SindEingabenValid() As Boolean
        Dim bnr = IstHeObjNrValid()
        If Not bnr Then
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde eine ungültige Objekt- und/oder Hauseigentümer-Nummer angegeben.", ToolTipIcon.Error)
        End If
        Return bnr
    End Function

    Private Function IstHeObjNrValid() As Boolean
        Try
            ' Both fields must be non-empty, not the literal 0, and numeric, and And/Or evaluate
            ' every operand. For example, object 12 with an empty owner field gives False.
            Return Not (inpObjNr.Text = "" Or inpObjNr.Text = "0") And
              Not (inpBeNr.Text = "" Or inpBeNr.Text = "0") And
             IsNumeric(inpObjNr.Text) And IsNumeric(inpBeNr.Text)
        Catch ex As Exception
            err.ProgrammName = "frmHeLöschen, in GetHauseigentuemerRow"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

End Class
