Imports hvwAuswahlhilfen

''' <summary>
''' Löschen eines Bestandnehmers (Objekt-, Bestandseinheits- und Bestandnehmernummer) mit seinen Daten,
''' wie frmHeLöschen. frmSubBnLöschen nutzt dieselbe Maske für Sub-Bestandnehmer (Präfix "SubBn").
''' </summary>
Public Class frmBnLöschen
    Inherits frmDatenobjektLöschen

    ''' <summary>
    ''' The field is declared WithEvents so that its Leave event reaches inpNr_Leave together with
    ''' the object and unit fields of the base form.
    ''' </summary>
    Protected WithEvents inpBnNr As New InputFeld.InputField With {.Name = "inpBnNr", .FeldType = InputFeld.InputField.EFeldType.Betrag,
        .AnzDezimalzahlen = 0, .KeinMinus = True, .KeinTausendPkt = True, .MaxWert = 2, .Location = New Point(374, 230), .Size = New Size(38, 20), .TabIndex = 100007}
    ''' <summary>
    ''' This field is set only by SetDatenObjekt, after LadeBestandnehmer has found the record.
    ''' </summary>
    Private _datenObjekt As IDatenObjekt

    Public Sub New()
        Controls.Add(inpBnNr)
    End Sub

    ''' <summary>
    ''' Spaltenpräfix der Tabelle TableName (BnObjNr, BnBeNr, BnBnNr, BnName).
    ''' </summary>
    Protected Overridable ReadOnly Property Präfix As String = "Bn"

    ''' <summary>
    ''' The setter exists so that subclasses can store their own data object, because they cannot
    ''' reach _datenObjekt directly.
    ''' </summary>
    Protected Overrides Property DatenObjekt As IDatenObjekt
        Get
            Return _datenObjekt
        End Get
        Set(value As IDatenObjekt)
            _datenObjekt = value
        End Set
    End Property

    ''' <summary>
    ''' This form uses the same right as deleting a Bestandseinheit. LadeBestandnehmer enables the
    ''' start button only when that right is Vollzugriff.
    ''' </summary>
    Protected Overrides ReadOnly Property Zugriffsrecht As hvwZwInfo.Zugriffsrechte.Berechtigung
        Get
            Return Info.Zugriffsrecht.BeLöschen
        End Get
    End Property

    Protected Overrides ReadOnly Property WarnungsHinweis As String
        Get
            Return "W A R N U N G:" & vbCrLf & vbCrLf &
                   "Mit dieser Auswahl löschen und entfernen Sie unwiderruflich einen Bestandnehmer" & vbCrLf &
                   "inklusive aller untergeordneten Daten wie Bankverbindung, Buchungen und Salden."
        End Get
    End Property

    Protected Overrides ReadOnly Property TableName As String
        Get
            Return "BestandnehmerDaten"
        End Get
    End Property

    ''' <summary>
    ''' The numbers are taken only when the dialog returns an object number above 0, so closing it
    ''' without a choice leaves the inputs unchanged.
    ''' </summary>
    Protected Overrides Sub Auswahlhilfe()
        Using auswahl As New frmBeBn
            auswahl.init(Info, True, 0, 0)
            auswahl.ShowDialog()
            If auswahl.ausgewählteObjNummer > 0 Then Übernehmen(auswahl.ausgewählteObjNummer, auswahl.ausgewählteBeNummer, auswahl.ausgewählteBnNummer)
        End Using
    End Sub

    ''' <summary>
    ''' Setting Text from code does not raise Leave, so the record is loaded explicitly after the
    ''' three numbers are written.
    ''' </summary>
    Protected Sub Übernehmen(objNr As Integer, beNr As Integer, bnNr As Integer)
        inpObjNr.Text = objNr
        inpBeNr.Text = beNr
        inpBnNr.Text = bnNr
        LadeBestandnehmer()
    End Sub

    ''' <summary>
    ''' The CInt calls rely on IstNummerValid having passed, which LadeBestandnehmer checks before
    ''' it calls this method.
    ''' </summary>
    Protected Overrides Sub SetDatenObjekt()
        _datenObjekt = New Bestandnehmer(CInt(inpObjNr.Text), CInt(inpBeNr.Text), CInt(inpBnNr.Text))
    End Sub

    ''' <summary>
    ''' The number is shown in the form FormatObjBeBn builds with "-" as separator, followed by the
    ''' name the lookup put into lblName.
    ''' </summary>
    Protected Overrides Function SicherheitsfrageWurdeBestaetigt() As Boolean
        Return MsgBox("Wollen Sie den Bestandnehmer " & funktionen.FormatObjBeBn(CInt(inpObjNr.Text), CInt(inpBeNr.Text), CInt(inpBnNr.Text), "-", 0) & " " & lblName.Text & " wirklich unwiderruflich löschen?", vbYesNo, "Sicherheitsfrage") = vbYes
    End Function

    Protected Overrides Function SindEingabenValid() As Boolean
        If IstNummerValid() Then Return True
        Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde eine ungültige Objekt-, Bestandseinheits- und/oder Bestandnehmer-Nummer angegeben.", ToolTipIcon.Error)
        Return False
    End Function

    ''' <summary>
    ''' All three texts must be numeric and greater than 0. An empty field or "0" makes the whole
    ''' check fail.
    ''' </summary>
    Private Function IstNummerValid() As Boolean
        Return {inpObjNr.Text, inpBeNr.Text, inpBnNr.Text}.All(Function(t) IsNumeric(t) AndAlso CInt(t) > 0)
    End Function

    ''' <summary>
    ''' Leaving any one of the three fields reloads the record, so the name, the address and the
    ''' start button always match the numbers currently entered.
    ''' </summary>
    Private Sub inpNr_Leave(sender As Object, e As EventArgs) Handles inpObjNr.Leave, inpBeNr.Leave, inpBnNr.Leave
        LadeBestandnehmer()
    End Sub

    Private Sub LadeBestandnehmer()
        Try
            ' The labels and the button are reset first, so an invalid number or a failed lookup
            ' never leaves a stale name or an enabled delete button.
            lblName.Text = ""
            lblAnschrift.Text = ""
            cmdStart.Enabled = False
            If Not IstNummerValid() Then Exit Sub
            Dim bn As DataTable
            Using con As New hvwDBCon.hvwDBConNET With {.pfad = Info.HvDbPfadMand}
                ' The column names are built from Präfix. With "Bn" they are BnName, BnObjNr,
                ' BnBeNr and BnBnNr; with "SubBn" the last one is SubBnSubBnNr, because the prefix
                ' is repeated. The LEFT JOIN still returns the name when no matching
                ' Bestandseinheit row exists.
                bn = DbWerte.Lesen(con, "SELECT " & Präfix & "Name, BeStrasse, BeTuerNr, BePlz, BeOrt FROM " & TableName &
                                   " LEFT JOIN BestandseinheitsDaten ON (BeObjNr = " & Präfix & "ObjNr AND BeBeNr = " & Präfix & "BeNr)" &
                                   " WHERE " & Präfix & "ObjNr = ? AND " & Präfix & "BeNr = ? AND " & Präfix & Präfix & "Nr = ?",
                                   CInt(inpObjNr.Text), CInt(inpBeNr.Text), CInt(inpBnNr.Text))
            End Using
            ' When no record is found, the address label shows the message and the start button
            ' stays disabled.
            If bn.Rows.Count = 0 Then
                lblAnschrift.Text = "Bestandnehmer nicht existent"
                Exit Sub
            End If
            lblName.Text = bn.Rows(0)(0).ToString
            lblAnschrift.Text = bn.Rows(0)("BeStrasse") & " Tür: " & bn.Rows(0)("BeTuerNr") & ", " & bn.Rows(0)("BePlz") & " " & bn.Rows(0)("BeOrt")
            SetDatenObjekt()
            ' Only Vollzugriff enables deletion; any other level shows the record read-only.
            cmdStart.Enabled = Zugriffsrecht = hvwZwInfo.Zugriffsrechte.Berechtigung.Vollzugriff
        Catch ex As Exception
            ' Any error, including a failing query, is reported through err and leaves the start
            ' button disabled from the reset above.
            err.ProgrammName = Name & ", in LadeBestandnehmer"
            err.VbStandardFehler(ex)
        End Try
    End Sub
End Class
