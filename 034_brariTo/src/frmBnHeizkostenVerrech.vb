''' <summary>
''' A form that shows and edits the heating-cost billing identifiers of one BestandnehmerDaten row,
''' selected by the object, unit and Bn numbers taken from Info at load. Loading reads that row and
''' the object's ObjHZLieferanten row through the mandant connections, then looks up the billing
''' company through the general connection. The company number also picks a HeizVerrechner case, and
''' LoadControls uses it to decide which fields are visible. Leaving an edited Bn field, or changing
''' the combo box, commits the row through DatenSpeichern, and all three connections are closed
''' together.
''' </summary>
Public Class frmBnHeizkostenVerrech

    ''' <summary>
    ''' The values must match the ObjHKFFAHvNr numbers stored per object, because LoadHeizVer casts
    ''' that number straight to this enum; a number not listed here matches no case in LoadControls.
    ''' </summary>
    Public Enum HeizVerrechner

        notDefined = 0
        Techem = 1
        ista = 2
        WienEnergie = 3
        Minol = 4


    End Enum

    Dim ObjNr As Integer
    Dim BeNr As Integer
    Dim BnNr As Integer

    ''' <summary>
    ''' Opened on HvDbPfadAllg rather than the mandant path, so the company list comes from the
    ''' general database.
    ''' </summary>
    Dim HeizkVerCon As New hvwDBCon.hvwDBConNET
    Dim HeizVerData As DataTable

    Dim BnData As DataTable
    Dim BnCon As New hvwDBCon.hvwDBConNET

    Dim ObjHzData As DataTable
    Dim ObjHzCon As New hvwDBCon.hvwDBConNET

    Dim HeizVerr As HeizVerrechner


    Private Sub frmBnHeizkostenVerrech_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        err.DllName = "brariTo"
        Try
            ' Toolbar abschalten, da in diesem Formular nicht benötigt
            Me.MenuBar.Visible = False
            Me.ToolBar.Visible = False
            Me.Font = New System.Drawing.Font(Me.Font.FontFamily, Me.Font.Size * Info.ScaleFaktor)
            Me.AutoScaleMode = Windows.Forms.AutoScaleMode.Font

            ' Reset before loading, so an object without a usable company number ends in the
            ' notDefined layout.
            HeizVerr = HeizVerrechner.notDefined

            BnCon.pfad = Info.HvDbPfadMand
            ObjHzCon.pfad = Info.HvDbPfadMand
            HeizkVerCon.pfad = Info.HvDbPfadAllg

            ObjNr = Info.ObjektNummer
            BeNr = Info.BeNummer
            BnNr = Info.BnNummer
            ' Order matters: LoadHeizVer reads ObjHzData filled by LoadObjHz, and LoadControls
            ' reads the HeizVerr value that LoadHeizVer sets.
            LoadBn()
            LoadObjHz()
            LoadHeizVer()
            LoadControls()
            DataBindings()

        Catch ex As Exception
            err.ProgrammName = "frmBnHeizkostenVerrech, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Also runs on VisibleChanged, so hiding or showing the form closes the connections as well.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosed

        BnCon.schließen()
        HeizkVerCon.schließen()
        ObjHzCon.schließen()

    End Sub

    Private Sub LoadBn()
        BnData = BnCon.abfrageAusführen("SELECT *  FROM BestandnehmerDaten  WHERE BnObjNr = " & ObjNr & " AND  BnBeNr = " & BeNr & " AND  BnBnNr = " & BnNr)
    End Sub

    Private Sub LoadObjHz()
        ObjHzData = ObjHzCon.abfrageAusführen("SELECT * FROM ObjHZLieferanten WHERE ObjHZObjNr = " & ObjNr)
    End Sub

    Private Sub LoadHeizVer()
        Me.inpHKFFAHvName.Text = ""
        ' Covers an object with no supplier row or a null company number; in both cases the name
        ' box stays empty and HeizVerr stays notDefined.
        If ObjHzData.Rows.Count > 0 AndAlso Not IsDBNull(ObjHzData.Rows(0).Item("ObjHKFFAHvNr")) Then
            ' A zero or negative number is treated like no company at all.
            If CInt(ObjHzData.Rows(0).Item("ObjHKFFAHvNr")) > 0 Then
                ' Heizkostenverrechner laden
                HeizVerData = HeizkVerCon.abfrageAusführen("SELECT * FROM HKFirmenstamm  WHERE HKFFAHvNr = " & CInt(ObjHzData.Rows(0).Item("ObjHKFFAHvNr")))
                ' Heizkostenverrechner anzeigen
                If HeizVerData.Rows.Count > 0 Then
                    Me.inpHKFFAHvName.Text = HeizVerData.Rows(0).Item("HKFFAHvName").ToString
                End If
                ' Set even when the company lookup finds no row, so the layout follows the stored
                ' number alone: 1 gives the Techem layout with an empty company name.
                HeizVerr = CType(CInt(ObjHzData.Rows(0).Item("ObjHKFFAHvNr")), HeizVerrechner)
            End If
        End If

    End Sub

    Private Sub DataBindings()

        Me.inpBnHKKundenNr.DataBindings.Clear()
        Me.inpBnHKKundenNr.DataBindings.Add("Text", BnData, "BnHKKundenNr")
        AddHandler Me.inpBnHKKundenNr.Leave, AddressOf DatenSpeichern

        Me.inpObjHzBeginnDatum.DataBindings.Clear()
        ' The date fields bind to the supplier row, not BnData, and DatenSpeichern commits only
        ' BnData.
        Me.inpObjHzBeginnDatum.DataBindings.Add("Text", ObjHzData, "ObjHzBeginnDatum")

        Me.inpObjHzEndeDatum.DataBindings.Clear()
        Me.inpObjHzEndeDatum.DataBindings.Add("Text", ObjHzData, "ObjHzEndeDatum")


        Me.inpBnHKAnlageNr.DataBindings.Clear()
        Me.inpBnHKAnlageNr.DataBindings.Add("Text", BnData, "BnHKAnlageNr")
        AddHandler Me.inpBnHKAnlageNr.Leave, AddressOf DatenSpeichern

        Me.inpBnHKAbnehmerNr.DataBindings.Clear()
        Me.inpBnHKAbnehmerNr.DataBindings.Add("Text", BnData, "BnHKAbnehmerNr")
        AddHandler Me.inpBnHKAbnehmerNr.Leave, AddressOf DatenSpeichern

        Me.inpBnHKTechemOrdnungsbegriff.DataBindings.Clear()
        Me.inpBnHKTechemOrdnungsbegriff.DataBindings.Add("Text", BnData, "BnHKTechemOrdnungsbegriff")
        AddHandler Me.inpBnHKTechemOrdnungsbegriff.Leave, AddressOf DatenSpeichern

        Me.inpBnHKTechemKundenOrdnungsbegriff.DataBindings.Clear()
        Me.inpBnHKTechemKundenOrdnungsbegriff.DataBindings.Add("Text", BnData, "BnHKTechemKundenOrdnungsbegriff")
        AddHandler Me.inpBnHKTechemKundenOrdnungsbegriff.Leave, AddressOf DatenSpeichern

        Me.cmbBnHKTechemMieteEigentum.DataBindings.Clear()
        ' Bound to SelectedIndex, so the column stores the item position, for example 0 for the
        ' first entry, and a change saves at once instead of on Leave.
        Me.cmbBnHKTechemMieteEigentum.DataBindings.Add("SelectedIndex", BnData, "BnHKTechemMieteEigentum")
        AddHandler Me.cmbBnHKTechemMieteEigentum.SelectedIndexChanged, AddressOf DatenSpeichern

    End Sub

    Private Sub DatenSpeichern()

        ' Pushes the value still held by the focused control into the BnData row, so the update
        ' that follows sees it.
        BindingContext(BnData).EndCurrentEdit()
        BnCon.update()

    End Sub


    Private Sub LoadControls()

        ' Set on every call because the notDefined case overwrites this text.
        Me.lblHKFFAHvNameText.Text = "Heizkosten-Firma:"
        Select Case HeizVerr
            Case HeizVerrechner.Techem
                Me.lblKundenOrdnungsbegriff.Visible = True
                Me.lblOrdnungsbegriff.Visible = True
                Me.inpBnHKTechemKundenOrdnungsbegriff.Visible = True
                Me.inpBnHKTechemOrdnungsbegriff.Visible = True
                Me.lblMieteEigentum.Visible = True
                Me.cmbBnHKTechemMieteEigentum.Visible = True
                Me.lblAnlagenummer.Visible = False
                Me.lblAbnehmernummer.Visible = False
                Me.inpBnHKAbnehmerNr.Visible = False
                Me.inpBnHKAnlageNr.Visible = False
            Case HeizVerrechner.ista,
                 HeizVerrechner.Minol
                Me.lblKundenOrdnungsbegriff.Visible = False
                Me.lblOrdnungsbegriff.Visible = False
                Me.inpBnHKTechemKundenOrdnungsbegriff.Visible = False
                Me.inpBnHKTechemOrdnungsbegriff.Visible = False
                Me.lblMieteEigentum.Visible = False
                Me.cmbBnHKTechemMieteEigentum.Visible = False
                Me.lblAnlagenummer.Visible = True
                Me.lblAbnehmernummer.Visible = True
                Me.inpBnHKAbnehmerNr.Visible = True
                Me.inpBnHKAnlageNr.Visible = True
                ' ista and Minol move the Anlage fields into the Ordnungsbegriff slots and the
                ' Abnehmer fields into the Kunden slots, so they fill the space of the hidden
                ' Techem controls.
                Me.lblAnlagenummer.Location = Me.lblOrdnungsbegriff.Location
                Me.lblAbnehmernummer.Location = Me.lblKundenOrdnungsbegriff.Location
                Me.inpBnHKAbnehmerNr.Location = Me.inpBnHKTechemKundenOrdnungsbegriff.Location
                Me.inpBnHKAnlageNr.Location = Me.inpBnHKTechemOrdnungsbegriff.Location

            ' WienEnergie changes no visibility, so the controls keep their designer state.
            Case HeizVerrechner.WienEnergie
            Case HeizVerrechner.notDefined
                ' Hides every top-level control through late binding on Object, then shows only
                ' the company label with the message; controls inside containers disappear with
                ' their parent.
                For Each cntrl As Object In Me.Controls

                    cntrl.visible = False

                Next
                Me.lblHKFFAHvNameText.Visible = True
                Me.lblHKFFAHvNameText.Text = "nicht definiert (Obj-Stamm)"

        End Select

    End Sub

End Class
