' Provides a configurable lookup dialog. The caller sets column names, SQL statements, option
' texts and filters through the write-only properties, calls init, and then shows the form. Load
' runs the query, binds a DataView to one of two grids, and the user narrows the rows by typing.
' Radio buttons pick the column to sort and search on. The date and address-type groups swap the
' underlying query through DontRepeatYourself, and each text change rebuilds DbView.RowFilter. On
' confirmation the named cells of the chosen row land in Auswahl1 to Auswahl5, or the joined keys
' of all selected rows land in lstOfObjekte. FormGeladen stays False until Load has built DbView,
' so change handlers ignore events raised while init and Load set controls.
Imports hvwDBCon
Imports hvwAllgError
Imports hvwZwInfo
Imports System.ComponentModel

Public Class frmBase
    ''' <summary>
    ''' Set True only near the end of a successful Load. Every CheckedChanged and selection handler
    ''' returns early while it is False, because DbView does not exist before Load and init checks
    ''' radio buttons from code.
    ''' </summary>
    Dim FormGeladen As Boolean = False
    ''' <summary>
    ''' Key used by GetDefaultFilter in both settings tables. It must be set before init, since init
    ''' reads the stored default option through it.
    ''' </summary>
    Dim _FormId As Integer
    ''' <summary>
    ''' Column captions applied by position in SetGridSpaltennamen. They are ignored unless their
    ''' count equals the active grid's column count.
    ''' </summary>
    Public headerTexte As New List(Of String)
    ''' <summary>
    ''' Copied from Info.SAPExport in init. When False, a grid column whose header is still "PersNr"
    ''' is hidden instead of renamed.
    ''' </summary>
    Public bPvPersNr As Boolean = False
    Const int_vers As String = "#1#"

    ''' <summary>
    ''' Results of the selection, read from the cells named by Auswahl1Name to Auswahl5Name. They
    ''' are filled on confirmation, or, for the multi-select grid with multi-select mode off, on
    ''' every selection change.
    ''' </summary>
    Dim varAuswahl1 As String
    Dim varAuswahl2 As String
    Dim varAuswahl3 As String
    Dim varAuswahl4 As String
    Dim varAuswahl5 As String

    ''' <summary>
    ''' Grid column names whose cells supply Auswahl1 to Auswahl5. Auswahl1 is read without a blank
    ''' check; the other four are skipped when their name is blank.
    ''' </summary>
    Dim varAuswahlName1 As String
    Dim varAuswahlName2 As String
    Dim varAuswahlName3 As String
    Dim varAuswahlName4 As String
    Dim varAuswahlName5 As String

    ''' <summary>
    ''' Chooses the grid in use: auswGrid when True, auswGridAlt when False. Nearly every grid
    ''' access in the form branches on it.
    ''' </summary>
    Dim varMultiSelect As Boolean = False

    ''' <summary>
    ''' Main connection for the lookup data. DbHelpCon runs the helper query used to exclude
    ''' shipping addresses. Me_Disposed closes all three connections.
    ''' </summary>
    Dim DbCon As New hvwDBConNET
    Dim DbData As DataTable
    Dim DbView As DataView
    Dim DbHelpCon As New hvwDBConNET
    Dim DbHelpData As DataTable
    Dim DbDruckObjData As DataTable
    Dim DbDruckObjCon As New hvwDBConNET

    ''' <summary>
    ''' Number of sort and search options requested by the caller. Load checks that Filter1 to
    ''' Filter3 hold column names only for the values 1 to 3.
    ''' </summary>
    Dim varAnzahlOptionen As Integer
    ' Die Filter die in den optionen gesetzt werden
    Dim varFilter1 As String
    ''' <summary>
    ''' varFilter1 to varFilter3 and varFilter6 are column names, each used both as the DataView
    ''' sort key and as the searched column when its radio button is checked. varFilter5 only
    ''' decides in init whether option 0 starts on rdFilter5, namely when it equals "ADRName".
    ''' </summary>
    Dim varFilter2 As String
    Dim varFilter3 As String
    Dim varFilter5 As String
    Dim varFilter6 As String
    ''' <summary>
    ''' Columns for the number search: the object number, then optional Be and Bn parts. The
    ''' address-type handlers swap all three, and an empty Be or Bn drops that part from both sort
    ''' and filter.
    ''' </summary>
    Dim varFilterObj As String
    Dim varFilterBe As String
    Dim varFilterBn As String
    ''' <summary>
    ''' These hold complete SQL statements, not column names. DontRepeatYourself runs them when the
    ''' matching date or address-type button is chosen; a handler does nothing when its statement is
    ''' unset or empty.
    ''' </summary>
    Dim varFilterNurAktuelle As String
    Dim varFilterNurInaktive As String
    ''' <summary>
    ''' Date option from init: 0 makes Load run the full select, 1 the current-only statement and 2
    ''' the inactive-only statement. varFilterOptionsNr is the starting option index 0 to 5, from
    ''' which Load derives the first sort order.
    ''' </summary>
    Dim varFilterOptionsNrDatum As Integer
    Dim varFilterOptionsNr As Integer
    ' Adress-Art-Filter
    Dim varFilterNurBNs As String
    Dim varFilterNurHEs As String
    Dim varFilterNurSubBn As String
    Dim varFilterNurKred As String
    Dim varFilterNurDeb As String
    Dim varFilterNichtZugeordnete As String
    Dim varFilterNurVersandAdr As String

    Dim varTabellenspalten As String()
    ''' <summary>
    ''' Either supplied by the caller or built by Load from the column list, table name and where
    ''' clause. The "show all" button, rdArtAlle and the VermieterBn box reuse it to reload every
    ''' row.
    ''' </summary>
    Dim varFullSelect As String
    ''' <summary>
    ''' Appended directly after the table name with nothing in between, so it needs its own leading
    ''' space and WHERE keyword when used.
    ''' </summary>
    Dim varWhereParamater As String
    Dim varTabellenname As String
    ''' <summary>
    ''' When non-empty, Load runs this instead of FullSelect and the date options, and
    ''' chkVermieterBn switches between it and FullSelect.
    ''' </summary>
    Dim varVermieterSelect As String = ""

    Friend err As New hvwAllgError.hvwAllgError '// Fehlerbehandlung Klasse

#Region "Formular Ereignisse"

    ''' <summary>
    ''' Runs on every disposal, including the Dispose calls Load makes after a failed check, so all
    ''' three connections are closed in every exit path.
    ''' </summary>
    Private Sub Me_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        DbCon.schließen()
        DbHelpCon.schließen()
        DbDruckObjCon.schließen()
    End Sub

#End Region
    Public ReadOnly Property Auswahl1() As String
        Get
            Return varAuswahl1
        End Get
    End Property
    Public ReadOnly Property Auswahl2() As String
        Get
            Return varAuswahl2
        End Get
    End Property
    Public ReadOnly Property Auswahl3() As String
        Get
            Return varAuswahl3
        End Get
    End Property
    Public ReadOnly Property Auswahl4() As String
        Get
            Return varAuswahl4
        End Get
    End Property
    Public ReadOnly Property Auswahl5() As String
        Get
            Return varAuswahl5
        End Get
    End Property
    Public Property Auswahl1Name() As String
        Get
            Return varAuswahlName1
        End Get
        Set(ByVal value As String)
            varAuswahlName1 = value
        End Set
    End Property
    Public Property Auswahl2Name() As String
        Get
            Return varAuswahlName2
        End Get
        Set(ByVal value As String)
            varAuswahlName2 = value
        End Set
    End Property
    Public Property Auswahl3Name() As String
        Get
            Return varAuswahlName3
        End Get
        Set(ByVal value As String)
            varAuswahlName3 = value
        End Set
    End Property
    Public Property Auswahl4Name() As String
        Get
            Return varAuswahlName4
        End Get
        Set(ByVal value As String)
            varAuswahlName4 = value
        End Set
    End Property
    Public Property Auswahl5Name() As String
        Get
            Return varAuswahlName5
        End Get
        Set(ByVal value As String)
            varAuswahlName5 = value
        End Set
    End Property

    ''' <summary>
    ''' The setter only makes the chosen grid visible. Load later sets the visibility of both grids
    ''' and the multi-select settings from this value, so it must be set before the form is shown.
    ''' </summary>
    Public Property MultiSelect() As Boolean
        Get
            Return varMultiSelect
        End Get
        Set(ByVal value As Boolean)
            varMultiSelect = value
            If value Then
                auswGrid.Visible = True
            Else
                auswGridAlt.Visible = True
            End If
        End Set
    End Property

    Public WriteOnly Property WindowTitle() As String
        Set(ByVal value As String)
            Me.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Shows the first one, two or three option buttons. Any value other than 1 or 2, including 0,
    ''' shows all three. Example: 2 shows rdFilter1 and rdFilter2 and hides rdFilter3.
    ''' </summary>
    Public WriteOnly Property AnzahlOptionen() As Integer
        Set(ByVal value As Integer)
            Select Case value
                Case 1
                    rdFilter1.Visible = True
                    rdFilter2.Visible = False
                    rdFilter3.Visible = False
                Case 2
                    rdFilter1.Visible = True
                    rdFilter2.Visible = True
                    rdFilter3.Visible = False
                Case Else
                    rdFilter1.Visible = True
                    rdFilter2.Visible = True
                    rdFilter3.Visible = True
            End Select
            varAnzahlOptionen = value
        End Set
    End Property

    Public WriteOnly Property MitObjFilter() As Boolean
        Set(ByVal value As Boolean)
            rdFilterObj.Visible = value
        End Set
    End Property
    ''' <summary>
    ''' Shows or hides the current, inactive and all buttons together with their group box.
    ''' </summary>
    Public WriteOnly Property MitInAktive() As Boolean
        Set(ByVal value As Boolean)
            rdFilterAktuell.Visible = value
            rdFilterInaktive.Visible = value
            rdFilterZeigAlle.Visible = value
            grpEinAuszug.Visible = value
        End Set
    End Property
    Public WriteOnly Property MitAdArtFilter() As Boolean
        Set(ByVal value As Boolean)
            grpAdArt.Visible = value
        End Set
    End Property

    Public WriteOnly Property Option1Text() As String
        Set(ByVal value As String)
            rdFilter1.Text = value
        End Set
    End Property
    Public WriteOnly Property Option2Text() As String
        Set(ByVal value As String)
            rdFilter2.Text = value
        End Set
    End Property
    Public WriteOnly Property Option3Text() As String
        Set(ByVal value As String)
            rdFilter3.Text = value
        End Set
    End Property
    Public WriteOnly Property OptionObjText() As String
        Set(ByVal value As String)
            rdFilterObj.Text = value
        End Set
    End Property

    Public WriteOnly Property Option5Text() As String
        Set(ByVal value As String)
            rdFilter5.Text = value
        End Set
    End Property
    Public WriteOnly Property Option6Text() As String
        Set(ByVal value As String)
            rdFilter6.Text = value
        End Set
    End Property
    Public WriteOnly Property OptionInAktivText() As String
        Set(ByVal value As String)
            rdFilterInaktive.Text = value
        End Set
    End Property
    Public WriteOnly Property OptionAktuelle() As String
        Set(ByVal value As String)
            rdFilterAktuell.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Takes a column name, not a value. It becomes DbView.Sort and the left side of the LIKE
    ''' filter while option 1 is checked, and also serves option 5.
    ''' </summary>
    Public WriteOnly Property Filter1() As String
        Set(ByVal value As String)
            varFilter1 = value
        End Set
    End Property

    Public WriteOnly Property Filter2() As String
        Set(ByVal value As String)
            varFilter2 = value
        End Set
    End Property

    Public WriteOnly Property Filter3() As String
        Set(ByVal value As String)
            varFilter3 = value
        End Set
    End Property

    Public WriteOnly Property FilterObj() As String
        Set(ByVal value As String)
            varFilterObj = value
        End Set
    End Property

    Public WriteOnly Property FilterBe() As String
        Set(ByVal value As String)
            varFilterBe = value
        End Set
    End Property
    Public WriteOnly Property FilterBn() As String
        Set(ByVal value As String)
            varFilterBn = value
        End Set
    End Property
    Public WriteOnly Property Filter5() As String
        Set(ByVal value As String)
            varFilter5 = value
        End Set
    End Property
    Public WriteOnly Property Filter6() As String
        Set(ByVal value As String)
            varFilter6 = value
        End Set
    End Property

    ''' <summary>
    ''' Takes a full SQL statement. init applies the date option only when this has been set, so it
    ''' must be assigned before init.
    ''' </summary>
    Public WriteOnly Property FilterNurAktuelleBn() As String
        Set(ByVal value As String)
            varFilterNurAktuelle = value
        End Set
    End Property
    Public WriteOnly Property FilterNurInaktiveBn() As String
        Set(ByVal value As String)
            varFilterNurInaktive = value
        End Set
    End Property
    Public WriteOnly Property FilterNurBNs() As String
        Set(ByVal value As String)
            varFilterNurBNs = value
        End Set
    End Property
    Public WriteOnly Property FilterNurHEs() As String
        Set(ByVal value As String)
            varFilterNurHEs = value
        End Set
    End Property
    Public WriteOnly Property FilterNurKred() As String
        Set(ByVal value As String)
            varFilterNurKred = value
        End Set
    End Property
    Public WriteOnly Property FilterNurDeb() As String
        Set(ByVal value As String)
            varFilterNurDeb = value
        End Set
    End Property
    Public WriteOnly Property FilterNurSubBn() As String
        Set(ByVal value As String)
            varFilterNurSubBn = value
        End Set
    End Property
    Public WriteOnly Property FilterNichtZugeordnete() As String
        Set(ByVal value As String)
            varFilterNichtZugeordnete = value
        End Set
    End Property
    Public WriteOnly Property FilterNurVersandAdr() As String
        Set(ByVal value As String)
            varFilterNurVersandAdr = value
        End Set
    End Property

    Public Property FormId() As Integer
        Get
            Return _FormId
        End Get
        Set(ByVal value As Integer)
            _FormId = value
        End Set
    End Property

    ''' <summary>
    ''' CheckedChanged also fires for the button that loses the check, so only the newly checked
    ''' button acts. SuchFelderAnzeigen(False) clears the search boxes, which resets the row filter
    ''' through their TextChanged handlers, and shows the free-text box.
    ''' </summary>
    Private Sub rdFilter1_CheckedChanged(sender As Object, e As EventArgs) Handles rdFilter1.CheckedChanged
        If FormGeladen = False Then Exit Sub
        If rdFilter1.Checked = False Then Exit Sub
        DbView.Sort = varFilter1

        SuchFelderAnzeigen(False)

        txtSuchText.Focus()
    End Sub

    Private Sub rdFilter2_CheckedChanged(sender As Object, e As EventArgs) Handles rdFilter2.CheckedChanged
        If FormGeladen = False Then Exit Sub
        If rdFilter2.Checked = False Then Exit Sub
        DbView.Sort = varFilter2

        SuchFelderAnzeigen(False)

        txtSuchText.Focus()
    End Sub

    Private Sub rdFilter3_CheckedChanged(sender As Object, e As EventArgs) Handles rdFilter3.CheckedChanged
        If FormGeladen = False Then Exit Sub
        If rdFilter3.Checked = False Then Exit Sub
        DbView.Sort = varFilter3

        SuchFelderAnzeigen(False)

        txtSuchText.Focus()
    End Sub

    ''' <summary>
    ''' Falls back to "ADRNummer" when no object column was given. The sort key lists the object, Be
    ''' and Bn columns in that order, for example "BnObjNr, BnBeNr, BnBnNr". If the DataView rejects
    ''' the key, for instance because a column is missing, the catch sorts by the object column
    ''' alone.
    ''' </summary>
    Private Sub rdFilterObj_CheckedChanged(sender As Object, e As EventArgs) Handles rdFilterObj.CheckedChanged
        If FormGeladen = False Then Exit Sub
        If rdFilterObj.Checked = False Then Exit Sub
        If IsNothing(varFilterObj) Then
            varFilterObj = "ADRNummer"
        Else
            If Trim(varFilterObj).Length = 0 Then
                varFilterObj = "ADRNummer"
            End If
        End If
        Try
            If Not (varFilterBn Is Nothing) AndAlso varFilterBn.Length > 0 Then
                DbView.Sort = varFilterObj & ", " & varFilterBe & ", " & varFilterBn
            ElseIf Not (varFilterBe Is Nothing) AndAlso varFilterBe.Length > 0 Then
                DbView.Sort = varFilterObj & ", " & varFilterBe
            Else
                DbView.Sort = varFilterObj
            End If
        Catch ex As Exception
            DbView.Sort = varFilterObj
        End Try

        SuchFelderAnzeigen(True)

        txtSuchText.Focus()
    End Sub

    ''' <summary>
    ''' Switches between the single free-text box and the number boxes. With rdArtBNs, rdArtSubBNs
    ''' or rdVersand checked, all three number boxes appear; with rdArtHEs, only the object and Be
    ''' boxes; otherwise only the object box, widened to the free-text width. Clearing all four
    ''' boxes first lets their TextChanged handlers reset the filter.
    ''' </summary>
    Private Sub SuchFelderAnzeigen(bNachNummern As Boolean)
        ' Textfelder löschen
        txtSuchText.Text = ""
        txtSuchObjNr.Text = ""
        txtSuchBeNr.Text = ""
        txtSuchBnNr.Text = ""

        ' Ob Textfeld oder maske
        txtSuchText.Visible = Not bNachNummern

        If rdArtBNs.Checked Or rdArtSubBNs.Checked Or rdVersand.Checked Then
            txtSuchBeNr.Visible = bNachNummern
            txtSuchBnNr.Visible = bNachNummern
            lblSplitter1.Visible = bNachNummern
            lblSplitter2.Visible = bNachNummern
            txtSuchObjNr.Width = 100
        ElseIf rdArtHEs.Checked Then
            txtSuchBeNr.Visible = bNachNummern
            txtSuchBnNr.Visible = False
            lblSplitter1.Visible = bNachNummern
            lblSplitter2.Visible = False
            txtSuchObjNr.Width = 100
        Else
            txtSuchBeNr.Visible = False
            txtSuchBnNr.Visible = False
            lblSplitter1.Visible = False
            lblSplitter2.Visible = False
            txtSuchObjNr.Width = txtSuchText.Width
        End If

        txtSuchObjNr.Visible = bNachNummern
        lblSuchTextHeader.Text = IIf(bNachNummern, "Suche nach Nummern:", "Suchtext:")

    End Sub

    ''' <summary>
    ''' In VB an unset string compares equal to String.Empty, so this exits both when the statement
    ''' was never assigned and when it is blank.
    ''' </summary>
    Private Sub rdFilterAktuell_CheckedChanged(sender As Object, e As EventArgs) Handles rdFilterAktuell.CheckedChanged
        If FormGeladen = False Then Exit Sub
        If rdFilterAktuell.Checked = False Then Exit Sub

        If varFilterNurAktuelle = String.Empty Then Exit Sub

        DontRepeatYourself(varFilterNurAktuelle)
        txtSuchText.Focus()
    End Sub

    Private Sub rdFilterInaktive_CheckedChanged(sender As Object, e As EventArgs) Handles rdFilterInaktive.CheckedChanged
        If FormGeladen = False Then Exit Sub
        If rdFilterInaktive.Checked = False Then Exit Sub

        If varFilterNurInaktive = String.Empty Then Exit Sub

        DontRepeatYourself(varFilterNurInaktive)
        txtSuchText.Focus()
    End Sub

    ''' <summary>
    ''' Reloads with the full select. Unlike the other two date buttons, it has no empty-statement
    ''' check.
    ''' </summary>
    Private Sub rdFilterZeigAlle_CheckedChanged(sender As Object, e As EventArgs) Handles rdFilterZeigAlle.CheckedChanged
        If FormGeladen = False Then Exit Sub
        If rdFilterZeigAlle.Checked = False Then Exit Sub

        DontRepeatYourself(varFullSelect)
        txtSuchText.Focus()
    End Sub

    ''' <summary>
    ''' Reloads DbData from strQuery and rebuilds the grid: optional removal of shipping addresses,
    ''' date columns turned into text, a new DataView sorted by the checked option, rebinding,
    ''' headers and the row count. With rdFilter5 or rdFilter6 checked, no branch sets a sort, so
    ''' the view shows the rows in table order.
    ''' </summary>
    Private Sub DontRepeatYourself(strQuery As String, Optional bExcludeVersand As Boolean = False)

        ' The query result replaces DbData before any grid is touched, so the exclusion and
        ' conversion steps below work on the new table.
        DbData = DbCon.abfrageAusführen(strQuery)
        If bExcludeVersand = True Then
            ExcludeVersandadressen()
        End If
        ' Date columns become dd.MM.yyyy text, so the grid and the LIKE filters see strings.
        ' ChangeDataTableColumnDataType keeps each column at its position, so index i stays valid
        ' while columns are swapped.
        For i As Integer = 0 To DbData.Columns.Count - 1
            If DbData.Columns(i).DataType Is GetType(Date) Then
                ChangeDataTableColumnDataType(DbData, DbData.Columns(i).ColumnName, GetType(String))
            End If
        Next
        If MultiSelect = True Then
            auswGrid.DataBindings.Clear()
        Else
            auswGridAlt.DataBindings.Clear()
        End If

        If (Me.Text = "Adress-Auswahlhilfe") And MultiSelect Then
            auswGrid.DataSource = Nothing
        End If
        If (Me.Text = "Adress-Auswahlhilfe") And Not MultiSelect Then
            auswGridAlt.DataSource = Nothing
        End If

        ' A new view is required because DbData is a new table. The old view, with its sort and
        ' RowFilter, is dropped here.
        DbView = New DataView(DbData)
        If rdFilter1.Checked = True Then
            DbView.Sort = varFilter1
        ElseIf rdFilter2.Checked = True Then
            DbView.Sort = varFilter2
        ElseIf rdFilter3.Checked = True Then
            DbView.Sort = varFilter3
        ElseIf rdFilterObj.Visible = True Then
            If rdFilterObj.Checked = True Then
                Try
                    If Not (varFilterBn Is Nothing) AndAlso varFilterBn.Length > 0 Then
                        DbView.Sort = varFilterObj & ", " & varFilterBe & ", " & varFilterBn
                    ElseIf Not (varFilterBe Is Nothing) AndAlso varFilterBe.Length > 0 Then
                        DbView.Sort = varFilterObj & ", " & varFilterBe
                    Else
                        DbView.Sort = varFilterObj
                    End If
                Catch ex As Exception
                    DbView.Sort = varFilterObj
                End Try
            End If
        End If


        If MultiSelect = True Then
            auswGrid.DataSource = DbView
        Else
            auswGridAlt.DataSource = DbView
        End If
        SetGridSpaltennamen()

        ' If the box held text, clearing it raises TextChanged, which clears the RowFilter of the
        ' new view and reselects the first row.
        txtSuchText.Text = ""
        lblDatensätze.Text = DbData.Rows.Count

        ' In the address form with number search active, the number boxes are laid out again for
        ' the newly chosen address type.
        If grpAdArt.Visible = True And rdFilterObj.Checked = True Then SuchFelderAnzeigen(True)

    End Sub

    Public WriteOnly Property Tabellenspalten As String()
        Set(ByVal value As String())
            varTabellenspalten = value
        End Set
    End Property
    Public WriteOnly Property FullSelect() As String
        Set(value As String)
            varFullSelect = value
        End Set
    End Property
    Public WriteOnly Property WhereParameter() As String
        Set(value As String)
            varWhereParamater = value
        End Set
    End Property
    Public WriteOnly Property Tabellenname() As String
        Set(value As String)
            varTabellenname = value
        End Set
    End Property
    Public WriteOnly Property VermieterSelect() As String
        Set(value As String)
            varVermieterSelect = value
        End Set
    End Property

    ''' <summary>
    ''' Must run after the filter properties and FormId are set and before the form is shown. With
    ''' MandantDB False, only the main connection gets a path (the general database); the two helper
    ''' connections are not given one here.
    ''' </summary>
    Public Sub init(Info As hvwZwInfo.hvwZwInfo, Optional MandantDB As Boolean = True, Optional OptionsNrFilterAllg As Integer = 0, Optional OptionsNrDatumsFilter As Integer = 0)
        err.init(Info)
        Try
            If MandantDB Then
                DbCon.pfad = Info.HvDbPfadMand
                DbHelpCon.pfad = Info.HvDbPfadMand
                DbDruckObjCon.pfad = Info.HvDbPfadMand
            Else
                DbCon.pfad = Info.HvDbPfadAllg
            End If

            ' Scales the base 8.25 pt font by Info.ScaleFaktor, so 1.25 gives 10.3125 pt.
            ' AutoScaleMode.Font then sizes the controls from that font.
            Me.Font = New System.Drawing.Font(Me.Font.FontFamily, 8.25 * CDbl(Info.ScaleFaktor))
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font

            ' -----------------------------
            '   Übernehme Standart-Filter
            ' -----------------------------
            varFilterOptionsNr = GetDefaultFilter(Info)
            ' A stored default from GetDefaultFilter overrides the caller's OptionsNrFilterAllg,
            ' and -1 means none exists, so the argument is kept. Example: a stored FilterID of 2
            ' checks rdFilter3 and later sorts by Filter3.
            If varFilterOptionsNr < 0 Then
                varFilterOptionsNr = OptionsNrFilterAllg
            Else
                OptionsNrFilterAllg = varFilterOptionsNr
            End If
            ' Option 0 starts on rdFilter5 instead of rdFilter1 when Filter5 is "ADRName". Options
            ' 1 to 5 map to rdFilter2, rdFilter3, rdFilterObj, rdFilter5 and rdFilter6.
            ' FormGeladen is still False here, so the CheckedChanged handlers return at once.
            rdFilter1.Checked = OptionsNrFilterAllg = 0 And (varFilter5 Is Nothing Or (Not varFilter5 Is Nothing AndAlso Not varFilter5.Equals("ADRName")))
            rdFilter2.Checked = OptionsNrFilterAllg = 1
            rdFilter3.Checked = OptionsNrFilterAllg = 2
            rdFilterObj.Checked = OptionsNrFilterAllg = 3
            rdFilter5.Checked = OptionsNrFilterAllg = 4 Or (OptionsNrFilterAllg = 0 And Not varFilter5 Is Nothing AndAlso varFilter5.Equals("ADRName"))
            rdFilter6.Checked = OptionsNrFilterAllg = 5

            ' Switches to the number-box layout now, so the dialog opens ready for number input
            ' when the object option is the default.
            If rdFilterObj.Checked = True Then SuchFelderAnzeigen(True)

            ' The date option is applied only when FilterNurAktuelleBn was set; otherwise
            ' varFilterOptionsNrDatum stays 0. Within the block, 2 checks inactive, 1 checks
            ' current and any other value checks all.
            If Not IsNothing(varFilterNurAktuelle) Then
                varFilterOptionsNrDatum = OptionsNrDatumsFilter
                If OptionsNrDatumsFilter = 2 Then
                    rdFilterInaktive.Checked = True
                ElseIf OptionsNrDatumsFilter = 1 Then
                    rdFilterAktuell.Checked = True
                Else
                    rdFilterZeigAlle.Checked = True
                End If
            End If

            '-----------------------------------
            '   Prüfe ob PV soll PersNr anzeigen
            '-----------------------------------
            If Not IsNothing(Info) Then
                bPvPersNr = Info.SAPExport
            End If

        Catch ex As Exception
            ' Errors are handed to err.VbStandardFehler under this method's name. Settings made
            ' before the exception stay in place.
            err.ProgrammName = "frmAuswahlhilfe Base, init"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Escape closes the form and Enter confirms through cmdOK_Click. Arrow and page keys pressed
    ''' while another control has focus move focus into the active grid and select the first cell of
    ''' its selected row. When the grid already has focus, the key is left to the grid.
    ''' </summary>
    Private Sub frmBase_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
        If e.KeyCode = Keys.Enter Then
            cmdOK_Click(cmdOK, e)
        ElseIf e.KeyCode = Keys.Down Or e.KeyCode = Keys.PageDown Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.PageUp Then
            If MultiSelect Then
                If auswGrid.Focused = True Then Exit Sub
                auswGrid.Focus()
                If auswGrid.RowCount > 0 AndAlso auswGrid.SelectedRows.Count > 0 Then
                    auswGrid.Rows(auswGrid.SelectedRows(0).Index).Cells(0).Selected = True
                End If
            Else
                If auswGridAlt.Focused = True Then Exit Sub
                auswGridAlt.Focus()
                If auswGridAlt.RowCount > 0 AndAlso auswGridAlt.SelectedRows.Count > 0 Then
                    auswGridAlt.Rows(auswGridAlt.SelectedRows(0).Index).Cells(0).Selected = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Validates the configuration, loads the data, binds the view and only then sets FormGeladen.
    ''' Any exception is reported, and the form is closed and disposed.
    ''' </summary>
    Private Sub frmBase_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Label2.Visible = System.Diagnostics.Debugger.IsAttached
            tsAktiviereMultiSelect.Visible = MultiSelect
            tsTextLabel.Visible = MultiSelect
            If MultiSelect Then
                auswGrid.IsMultiSelectErlaubt = True
                auswGrid.MultiSelect = True
                auswGrid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                auswGrid.ReadOnly = True
                auswGrid.AllowUserToAddRows = False
                auswGrid.AllowUserToDeleteRows = False
                auswGrid.AllowUserToOrderColumns = False
            End If

            auswGrid.Visible = MultiSelect
            auswGridAlt.Visible = Not MultiSelect
            If System.Diagnostics.Debugger.IsAttached Then
                Label2.Text = "Multi: " & auswGrid.Visible.ToString & vbNewLine &
                        "Alte: " & auswGridAlt.Visible.ToString
            End If

            Dim dtLoadElapsed As Date
            Dim dtLoadAfterElapsed As Date

            If System.Diagnostics.Debugger.IsAttached Then
                dtLoadElapsed = Now
            Else
                lblElapsedTime.Visible = False
            End If

            Dim arrDateColumns As New List(Of Integer)
            ' VB's Trim returns an empty string for an unset string, so a missing table name also
            ' fails here. Each failed check shows a message, then closes and disposes the form
            ' before any query runs.
            If Trim(varTabellenname) = "" Then
                MsgBox("Fehler bei der Initialisierung der Auswahlhilfe. Fehlercode: 0x00000001")
                Me.Close()
                Me.Dispose()
                Exit Sub
            End If
            ' Only the option counts 1 to 3 are validated; any other value skips these checks.
            Select Case varAnzahlOptionen
                Case 1
                    If Trim(varFilter1) = "" Then
                        MsgBox("Fehler bei der Initialisierung der Auswahlhilfe. Fehlercode: 0x00000002")
                        Me.Close()
                        Me.Dispose()
                        Exit Sub
                    End If
                Case 2
                    If Trim(varFilter1) = "" Or Trim(varFilter2) = "" Then
                        MsgBox("Fehler bei der Initialisierung der Auswahlhilfe. Fehlercode: 0x00000003")
                        Me.Close()
                        Me.Dispose()
                        Exit Sub
                    End If
                Case 3
                    If Trim(varFilter1) = "" Or Trim(varFilter2) = "" Or Trim(varFilter3) = "" Then
                        MsgBox("Fehler bei der Initialisierung der Auswahlhilfe. Fehlercode: 0x00000004")
                        Me.Close()
                        Me.Dispose()
                        Exit Sub
                    End If
            End Select

            Dim tClmbuilder As String = ""

            ' Builds the column list. For {"A","B"}, the loop gives "A, B, " and cutting the last
            ' two characters leaves "A, B". An unset or empty array selects *.
            If Not varTabellenspalten Is Nothing Then
                If varTabellenspalten.Length = 0 Then
                    tClmbuilder = "*"
                Else
                    For Each clm In varTabellenspalten
                        tClmbuilder &= clm & ", "
                    Next
                    tClmbuilder = tClmbuilder.Substring(0, tClmbuilder.Length - 2)
                End If
            Else
                tClmbuilder = "*"
            End If

            ' Without a caller-supplied FullSelect, the built statement is kept in varFullSelect
            ' so later "show all" reloads can reuse it.
            If Trim(varFullSelect) = "" Then
                DbData = DbCon.abfrageAusführen("SELECT " & tClmbuilder & " FROM " & varTabellenname & varWhereParamater)
                varFullSelect = "SELECT " & tClmbuilder & " FROM " & varTabellenname & varWhereParamater
            Else
                ' A VermieterBn statement takes priority over the date option. For date values
                ' other than 0, 1 or 2, no query runs here.
                If Trim(varVermieterSelect) = "" Then
                    If varFilterOptionsNrDatum = 0 Then
                        DbData = DbCon.abfrageAusführen(varFullSelect)
                    ElseIf varFilterOptionsNrDatum = 1 Then
                        DbData = DbCon.abfrageAusführen(varFilterNurAktuelle)
                    ElseIf varFilterOptionsNrDatum = 2 Then
                        DbData = DbCon.abfrageAusführen(varFilterNurInaktive)
                    End If
                Else
                    DbData = DbCon.abfrageAusführen(varVermieterSelect)
                End If
            End If

            ' Same date-to-text conversion as in DontRepeatYourself. arrDateColumns collects the
            ' indexes of the columns converted.
            For i As Integer = 0 To DbData.Columns.Count - 1
                If DbData.Columns(i).DataType Is GetType(Date) Then
                    If ChangeDataTableColumnDataType(DbData, DbData.Columns(i).ColumnName, GetType(String)) Then
                        arrDateColumns.Add(i)
                    End If
                End If
            Next

            DbView = New DataView(DbData)

            ' Options 0 and 4 sort by Filter1 only in the "Adress-Auswahlhilfe" form, and by the
            ' first column everywhere else. Option 5 sets no sort.
            If varFilterOptionsNr = 0 Or varFilterOptionsNr = 4 Then ' Standart Sortierung setzen je nach Filter
                If Me.Text = "Adress-Auswahlhilfe" Then
                    DbView.Sort = varFilter1
                Else
                    DbView.Sort = DbData.Columns(0).ColumnName
                End If
            ElseIf varFilterOptionsNr = 1 Then
                DbView.Sort = varFilter2
            ElseIf varFilterOptionsNr = 2 Then
                DbView.Sort = varFilter3
            ElseIf varFilterOptionsNr = 3 Then
                DbView.Sort = varFilterObj
            End If

            If MultiSelect Then
                auswGrid.DataSource = DbView
            Else
                auswGridAlt.DataSource = DbView
            End If

            lblDatensätze.Text = DbData.Rows.Count

            SetGridSpaltennamen()
            ' AcceptButton makes the Enter key press cmdOK while focus is in a control that does
            ' not take Enter itself.
            AcceptButton = cmdOK

            If auswGrid.IsMultiSelectErlaubt = True And MultiSelect = True Then
                auswGrid.ClearSelection()
            End If
            ' From here on, the CheckedChanged, TextChanged and selection handlers act on DbView.
            FormGeladen = True

            ' Show and DoEvents make the form visible while Load is still running, so the Focus
            ' call on the search box can take effect.
            Me.Show()
            Application.DoEvents()
            txtSuchText.Focus()

            ' Fixed widths for known column names. Columns.Item returns Nothing for a name the
            ' grid lacks, so that column is skipped; any other error is ignored.
            If auswGrid.IsMultiSelectErlaubt = True And MultiSelect = True Then
                Try
                    If Not IsNothing(auswGrid.Columns.Item("BeStrasse")) Then auswGrid.Columns.Item("BeStrasse").Width = 185
                    If Not IsNothing(auswGrid.Columns.Item("ADRName")) Then auswGrid.Columns.Item("ADRName").Width = 300
                    If Not IsNothing(auswGrid.Columns.Item("BeOrt")) Then auswGrid.Columns.Item("BeOrt").Width = 150
                    If Not IsNothing(auswGrid.Columns.Item("BnObjNr")) Then auswGrid.Columns.Item("BnObjNr").Width = 60
                    If Not IsNothing(auswGrid.Columns.Item("BnBeNr")) Then auswGrid.Columns.Item("BnBeNr").Width = 45
                    If Not IsNothing(auswGrid.Columns.Item("BnBnNr")) Then auswGrid.Columns.Item("BnBnNr").Width = 30
                    If Not IsNothing(auswGrid.Columns.Item("BnAuszugsDatum")) Then auswGrid.Columns.Item("BnAuszugsDatum").Width = 80
                    If Not IsNothing(auswGrid.Columns.Item("BnBezugsDatum")) Then auswGrid.Columns.Item("BnBezugsDatum").Width = 80
                    If Not IsNothing(auswGrid.Columns.Item("BePlz")) Then auswGrid.Columns.Item("BePlz").Width = 45
                    If Not IsNothing(auswGrid.Columns.Item("BeTuerNr")) Then auswGrid.Columns.Item("BeTuerNr").Width = 70
                Catch ex As Exception

                End Try
            End If

            If Me.Text = "Buchungstexte-Auswahlhilfe" Then
                Try
                    If Not IsNothing(auswGridAlt.Columns.Item("Nummer")) Then auswGridAlt.Columns.Item("Nummer").Width = 50
                    If Not IsNothing(auswGridAlt.Columns.Item("Text1")) Then auswGridAlt.Columns.Item("Text1").Width = 200
                Catch ex As Exception

                End Try
            End If
            If Me.Text = "Zusatz-Texte-Auswahlhilfe" Then
                Try
                    If Not IsNothing(auswGridAlt.Columns.Item("Nummer")) Then auswGridAlt.Columns.Item("Nummer").Width = 50
                    If Not IsNothing(auswGridAlt.Columns.Item("Text1")) Then auswGridAlt.Columns.Item("Text1").Width = 150
                    If Not IsNothing(auswGridAlt.Columns.Item("Text2")) Then auswGridAlt.Columns.Item("Text2").Width = 500
                Catch ex As Exception

                End Try
            End If

            ' DataGridView.DoubleBuffered is protected, so it is set through reflection with
            ' NonPublic binding. Only auswGrid gets it, and not in terminal server sessions.
            If Not SystemInformation.TerminalServerSession Then
                Dim dgvType As Type = auswGrid.GetType()
                Dim pi As Reflection.PropertyInfo = dgvType.GetProperty("DoubleBuffered", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                pi.SetValue(auswGrid, True, Nothing)
            End If

            ' Load time is measured and shown only while a debugger is attached; otherwise the
            ' label was hidden earlier.
            If System.Diagnostics.Debugger.IsAttached Then
                dtLoadAfterElapsed = Now
                Dim elapsedTime As TimeSpan = dtLoadAfterElapsed.Subtract(dtLoadElapsed)
                lblElapsedTime.Text = elapsedTime.TotalSeconds.ToString("0.000000")
            End If

        Catch ex As Exception

            err.ProgrammName = "frmAuswahlhilfe Base, Form_Load"
            err.VbStandardFehler(ex)
            Me.Close()
            Me.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Renames columns by position from headerTexte, so three texts rename columns 0 to 2. A column
    ''' still titled "PersNr" is hidden when bPvPersNr is False and keeps its header, and the text
    ''' at that position goes unused.
    ''' </summary>
    Private Sub SetGridSpaltennamen()
        If headerTexte.Count = 0 Then Exit Sub

        If MultiSelect Then
            If auswGrid.Columns.Count <> headerTexte.Count Then Exit Sub
            For a = 0 To headerTexte.Count - 1
                If auswGrid.Columns(a).HeaderText = "PersNr" And bPvPersNr = False Then
                    auswGrid.Columns(a).Visible = False
                Else
                    auswGrid.Columns(a).HeaderText = headerTexte.Item(a)
                End If
            Next
        Else
            If auswGridAlt.Columns.Count <> headerTexte.Count Then Exit Sub
            For a = 0 To headerTexte.Count - 1
                If auswGridAlt.Columns(a).HeaderText = "PersNr" And bPvPersNr = False Then
                    auswGridAlt.Columns(a).Visible = False
                Else
                    auswGridAlt.Columns(a).HeaderText = headerTexte.Item(a)
                End If
            Next
        End If
    End Sub


    ''' <summary>
    ''' Replaces a column with one of another type at the same position. With columns A, D, C and D
    ''' to convert: the new column is added at the end, moved to index 1 (A, new, D, C), D is
    ''' removed, and the new one is renamed D, giving A, D, C. Returns False only when the column is
    ''' missing or the swap throws; returns True at once when the column already has the type.
    ''' </summary>
    Private Function ChangeDataTableColumnDataType(ByVal dtTable As DataTable, ByVal dtColumnName As String, ByVal typNewType As Type) As Boolean
        ' Keine Spalte? Sofort Status zurückgeben
        If Not dtTable.Columns.Contains(dtColumnName) Then Return False

        ' Hat die Spalte bereits den gewünschten Typ? Sofort Status zurückgeben
        Dim dcColumn As DataColumn = dtTable.Columns(dtColumnName)
        If dcColumn.DataType Is typNewType Then Return True

        ' Neue, temporäre Spalte anlegen und die alte Spalte durch die temporäre ersetzen
        Try
            Dim dcNewColumn As DataColumn = New DataColumn("$temporary^", typNewType)
            dtTable.Columns.Add(dcNewColumn)
            dcNewColumn.SetOrdinal(dtTable.Columns.IndexOf(dcColumn))

            ' Alle Daten von der alten auf die neue Spalte kopieren
            For Each drRow As DataRow In dtTable.Rows
                Try
                    ' For a Date column converted to String, the value is turned into text, parsed
                    ' back to a Date and written as dd.MM.yyyy. A value equal to the fixed
                    ' constant becomes "N/A". CType and CDate parse with the current culture. When
                    ' any step throws, the error is ignored and the cell keeps whatever was
                    ' written before.
                    drRow("$temporary^") = Convert.ChangeType(drRow(dtColumnName), typNewType)

                    Dim zw As Date = CType(drRow("$temporary^").ToString, Date)
                    If zw = CDate("30.12.1899 00:00:00") Then
                        drRow("$temporary^") = "N/A"
                    Else
                        drRow("$temporary^") = zw.ToString("dd.MM.yyyy")
                    End If

                Catch ex As Exception

                    ' Fehler ignorieren
                End Try
            Next

            ' Alte Spalte löschen und neue umbenennen
            dtTable.Columns.Remove(dtColumnName)
            dcNewColumn.ColumnName = dtColumnName
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function


    ''' <summary>
    ''' Scratch state shared by the search builders. ColDataType is the type of the column being
    ''' filtered and is read by ColTypeIsNumeric. SuchTextSplit and SuchKriterium hold the
    ''' space-split words and the growing LIKE chain, so SuchKriterium must be emptied before each
    ''' build.
    ''' </summary>
    Private ColDataType As Type
    Private SuchTextSplit() As String
    Private SuchKriterium As String

    Private Sub txtSuchText_TextChanged(sender As Object, e As EventArgs) Handles txtSuchText.TextChanged
        Try
            ' NeuerWegZuSuchenMachProbleme returns False after applying a filter and True only
            ' when it threw. The inline builder below therefore runs only as a fallback.
            If NeuerWegZuSuchenMachProbleme() = False Then Exit Sub
        Catch
        End Try

        Try
        If txtSuchText.Text = "" Then
            DbView.RowFilter = ""
        Else
            ' Each space-separated word becomes its own LIKE test, joined by OR, so a row matches
            ' when any word occurs. Numeric columns are converted to text first, so LIKE can match
            ' digits inside a number.
            SuchTextSplit = txtSuchText.Text.Split(New Char() {" "c})

            SuchKriterium = ""

            If rdFilter1.Checked Then
                ColDataType = DbData.Columns(varFilter1).DataType
                If ColDataType.Equals(GetType(Int16)) Or ColDataType.Equals(GetType(Int32)) Or ColDataType.Equals(GetType(Int64)) Or ColDataType.Equals(GetType(Integer)) Or ColDataType.Equals(GetType(Long)) Or ColDataType.Equals(GetType(Decimal)) Or ColDataType.Equals(GetType(Double)) Then
                    For Each txtCol In SuchTextSplit
                        If SuchKriterium = "" Then
                            SuchKriterium &= "'*" & txtCol & "*'"
                        Else
                            SuchKriterium &= " OR Convert(" & varFilter1 & ", System.String) LIKE " & "'*" & txtCol & "*'"
                        End If
                    Next
                    DbView.RowFilter = "Convert(" & varFilter1 & ", System.String) LIKE " & SuchKriterium
                ElseIf ColDataType.Equals(GetType(String)) Then
                    ' The "Sachkonten-Auswahlhilfe" form matches the whole text as a prefix
                    ' instead of splitting it into words.
                    If Me.Text = "Sachkonten-Auswahlhilfe" Then
                        DbView.RowFilter = varFilter1 & " LIKE " & "'" & txtSuchText.Text & "*'"
                    Else
                        For Each txtCol In SuchTextSplit
                            If SuchKriterium = "" Then
                                SuchKriterium &= "'*" & txtCol & "*'"
                            Else
                                SuchKriterium &= " OR " & varFilter1 & " LIKE " & "'*" & txtCol & "*'"
                            End If
                        Next
                        ' For ADRName, the same OR chain is also tested against ADRName2 and
                        ' ADRName3.
                        If varFilter1 = "ADRName" Then
                            DbView.RowFilter = varFilter1 & " LIKE " & SuchKriterium & "OR ADRName2 LIKE " & SuchKriterium & "OR ADRName3 LIKE " & SuchKriterium
                        Else
                            DbView.RowFilter = varFilter1 & " LIKE " & SuchKriterium

                        End If
                    End If
                End If
            ElseIf rdFilter2.Checked Then
                ColDataType = DbData.Columns(varFilter2).DataType
                If ColDataType.Equals(GetType(Int16)) Or ColDataType.Equals(GetType(Int32)) Or ColDataType.Equals(GetType(Int64)) Or ColDataType.Equals(GetType(Integer)) Or ColDataType.Equals(GetType(Long)) Or ColDataType.Equals(GetType(Decimal)) Or ColDataType.Equals(GetType(Double)) Then
                    For Each txtCol In SuchTextSplit
                        If SuchKriterium = "" Then
                            SuchKriterium &= "'*" & txtCol & "*'"
                        Else
                            SuchKriterium &= " OR Convert(" & varFilter2 & ", System.String) LIKE " & "'*" & txtCol & "*'"
                        End If
                    Next
                    DbView.RowFilter = "Convert(" & varFilter2 & ", System.String) LIKE " & SuchKriterium
                ElseIf ColDataType.Equals(GetType(String)) Then
                    For Each txtCol In SuchTextSplit
                        If SuchKriterium = "" Then
                            SuchKriterium &= "'*" & txtCol & "*'"
                        Else
                            SuchKriterium &= " OR " & varFilter2 & " LIKE " & "'*" & txtCol & "*'"
                        End If
                    Next
                    DbView.RowFilter = varFilter2 & " LIKE " & SuchKriterium
                End If
            ElseIf rdFilter3.Checked Then
                ColDataType = DbData.Columns(varFilter3).DataType
                If ColDataType.Equals(GetType(Int16)) Or ColDataType.Equals(GetType(Int32)) Or ColDataType.Equals(GetType(Int64)) Or ColDataType.Equals(GetType(Integer)) Or ColDataType.Equals(GetType(Long)) Or ColDataType.Equals(GetType(Decimal)) Or ColDataType.Equals(GetType(Double)) Then
                    For Each txtCol In SuchTextSplit
                        If SuchKriterium = "" Then
                            SuchKriterium &= "'*" & txtCol & "*'"
                        Else
                            SuchKriterium &= " OR Convert(" & varFilter3 & ", System.String) LIKE " & "'*" & txtCol & "*'"
                        End If
                    Next
                    DbView.RowFilter = "Convert(" & varFilter3 & ", System.String) LIKE " & SuchKriterium
                ElseIf ColDataType.Equals(GetType(String)) Then
                    For Each txtCol In SuchTextSplit
                        If SuchKriterium = "" Then
                            SuchKriterium &= "'*" & txtCol & "*'"
                        Else
                            SuchKriterium &= " OR " & varFilter3 & " LIKE " & "'*" & txtCol & "*'"
                        End If
                    Next
                    DbView.RowFilter = varFilter3 & " LIKE " & SuchKriterium
                End If
            ElseIf rdFilterObj.Checked Then
                Dim tmpTxt As String = ""
                ' Number input is typed as object/Be/Bn, for example "12/3/5". Each non-blank part
                ' after the first adds an AND condition on its column, provided that column is
                ' set.
                Dim Split() As String = txtSuchText.Text.Split(New Char() {"/"c})

                ColDataType = DbData.Columns(varFilterObj).DataType
                If ColDataType.Equals(GetType(Int16)) Or ColDataType.Equals(GetType(Int32)) Or ColDataType.Equals(GetType(Int64)) Or ColDataType.Equals(GetType(Integer)) Or ColDataType.Equals(GetType(Long)) Or ColDataType.Equals(GetType(Decimal)) Or ColDataType.Equals(GetType(Double)) Then
                    tmpTxt = "Convert(" & varFilterObj & ", System.String) LIKE" & " '*" & Split(0) & "*'"
                ElseIf ColDataType.Equals(GetType(String)) Then
                    tmpTxt = varFilterObj & " LIKE" & " '*" & Split(0) & "*'"
                End If

                If Split.Length > 1 And varFilterBe <> "" Then
                    If Trim(Split(1)) <> "" Then
                        ColDataType = DbData.Columns(varFilterBe).DataType
                        If ColDataType.Equals(GetType(Int16)) Or ColDataType.Equals(GetType(Int32)) Or ColDataType.Equals(GetType(Int64)) Or ColDataType.Equals(GetType(Integer)) Or ColDataType.Equals(GetType(Long)) Or ColDataType.Equals(GetType(Decimal)) Or ColDataType.Equals(GetType(Double)) Then
                            tmpTxt &= " AND " & "Convert(" & varFilterBe & ", System.String) LIKE" & " '*" & Split(1) & "*'"
                        ElseIf ColDataType.Equals(GetType(String)) Then
                            tmpTxt &= " AND " & varFilterBe & " LIKE" & " '*" & Split(1) & "*'"
                        End If
                    End If
                End If
                If Split.Length > 2 And varFilterBn <> "" Then
                    If Trim(Split(2)) <> "" Then
                        ColDataType = DbData.Columns(varFilterBn).DataType
                        If ColDataType.Equals(GetType(Int16)) Or ColDataType.Equals(GetType(Int32)) Or ColDataType.Equals(GetType(Int64)) Or ColDataType.Equals(GetType(Integer)) Or ColDataType.Equals(GetType(Long)) Or ColDataType.Equals(GetType(Decimal)) Or ColDataType.Equals(GetType(Double)) Then
                            tmpTxt &= " AND " & "Convert(" & varFilterBn & ", System.String) LIKE" & " '*" & Split(2) & "*'"
                        ElseIf ColDataType.Equals(GetType(String)) Then
                            tmpTxt &= " AND " & varFilterBn & " LIKE" & " '*" & Split(2) & "*'"
                        End If
                    End If
                End If
                DbView.RowFilter = tmpTxt
            ElseIf rdFilter5.Checked Then
                ' Code for Option #5: Select only Bestandnehmer 
                SuchKriterium = "'*" & txtSuchText.Text & "*'"
                ' Option 5 searches the whole text, spaces included, as one pattern in the Filter1
                ' column.
                If varFilter1 = "ADRName" Then
                    DbView.RowFilter = varFilter1 & " LIKE " & SuchKriterium & "OR ADRName2 LIKE " & SuchKriterium & "OR ADRName3 LIKE " & SuchKriterium
                Else
                    DbView.RowFilter = varFilter1 & " LIKE " & SuchKriterium

                End If
            ElseIf rdFilter6.Checked Then

                ' Code for Option #6: Allgemeine suche nach Brief Anrede
                SuchKriterium = "'*" & txtSuchText.Text & "*'"
                Dim tmpFilter As String = varFilter6 & " LIKE " & SuchKriterium
                DbView.RowFilter = tmpFilter
            Else
                DbView.RowFilter = ""
            End If
        End If
        Catch ex As Exception
        End Try

        ' The count and first-row selection are refreshed even when the filter build threw and was
        ' ignored.
        lblDatensätze.Text = DbView.Count
        If MultiSelect Then
            If auswGrid.RowCount > 0 Then
                auswGrid.Rows(0).Cells(0).Selected = True
            End If
        Else
            If auswGridAlt.RowCount > 0 Then
                auswGridAlt.Rows(0).Cells(0).Selected = True
            End If
        End If

        txtSuchText.Focus()

    End Sub

    ''' <summary>
    ''' Builds and applies the filter for the free-text box. Single quotes are doubled so the text
    ''' can sit inside a quoted filter literal: ab'c becomes ab''c. Text made only of spaces leaves
    ''' the previous RowFilter in place. Returns False on success, and any exception returns True so
    ''' the caller takes its fallback path.
    ''' </summary>
    Private Function NeuerWegZuSuchenMachProbleme() As Boolean
        Try

            Dim strSpace As String = txtSuchText.Text
            If txtSuchText.Text = "" Then
                DbView.RowFilter = ""
            End If
            If Trim(strSpace).Length > 0 Then
                Dim sqlText As String = ""
                If strSpace.Contains("'") Then
                    For Each charValue As Char In strSpace.ToCharArray()
                        If charValue.Equals("'"c) Then
                            sqlText &= "''"
                        Else
                            sqlText &= charValue
                        End If
                    Next
                End If
                If sqlText.Length > 0 Then
                    strSpace = sqlText
                End If
                SuchTextSplit = strSpace.Split(New Char() {" "c})

                SuchKriterium = ""

                Dim sonderfallAdrName As Boolean = False
                Dim Suchfeld As String = ""
                If rdFilter1.Checked Then
                    Suchfeld = varFilter1
                    sonderfallAdrName = varFilter1 = "ADRName"
                ElseIf rdFilter2.Checked Then
                    Suchfeld = varFilter2
                ElseIf rdFilter3.Checked Then
                    Suchfeld = varFilter3
                End If
                If rdFilter1.Checked Or rdFilter2.Checked Or rdFilter3.Checked Then
                    ' For the three plain options, the column type is stored in ColDataType before
                    ' SetRowFilter runs, because SetRowFilter reads it through ColTypeIsNumeric.
                    ColDataType = DbData.Columns(Suchfeld).DataType
                    DbView.RowFilter = SetRowFilter(Suchfeld, sonderfallAdrName, strSpace)
                ElseIf rdFilterObj.Checked Then
                    DbView.RowFilter = SetObjBeBnFilter(strSpace)
                ElseIf rdFilter5.Checked Then
                    ' Code for Option #5: Select only Bestandnehmer
                    SuchKriterium = "'*" & strSpace & "*'"
                    If varFilter1 = "ADRName" Then
                        DbView.RowFilter = varFilter1 & " LIKE " & SuchKriterium & "OR ADRName2 LIKE " & SuchKriterium & "OR ADRName3 LIKE " & SuchKriterium
                    Else
                        DbView.RowFilter = varFilter1 & " LIKE " & SuchKriterium

                    End If
                ElseIf rdFilter6.Checked Then
                    ' Code for Option #6: Allgemeine suche nach Brief Anrede
                    SuchKriterium = "'*" & strSpace & "*'"
                    Dim tmpFilter As String = varFilter6 & " LIKE " & SuchKriterium
                    DbView.RowFilter = tmpFilter
                Else
                    DbView.RowFilter = ""
                End If
            End If

            lblDatensätze.Text = DbView.Count
            SelektierZeile()

            txtSuchText.Focus()
            Return False
        Catch
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Turns "obj/be/bn" input into AND-joined LIKE conditions; parts beyond the third are ignored.
    ''' Example with numeric BnObjNr and BnBeNr and the input "12/3": Convert(BnObjNr,
    ''' System.String) LIKE '*12*' AND Convert(BnBeNr, System.String) LIKE '*3*'.
    ''' </summary>
    Private Function SetObjBeBnFilter(benutzerSuche As String) As String
        Dim strObjBeBnMask As String = ""
        Dim Split() As String = benutzerSuche.Split(New Char() {"/"c})

        ColDataType = DbData.Columns(varFilterObj).DataType
        If ColTypeIsNumeric() Then
            strObjBeBnMask = "Convert(" & varFilterObj & ", System.String) LIKE" & " '*" & Split(0) & "*'"
        ElseIf ColDataType.Equals(GetType(String)) Then
            strObjBeBnMask = varFilterObj & " LIKE" & " '*" & Split(0) & "*'"
        End If

        If Split.Length > 1 And varFilterBe <> "" Then
            If Trim(Split(1)) <> "" Then
                ColDataType = DbData.Columns(varFilterBe).DataType
                If ColTypeIsNumeric() Then
                    strObjBeBnMask &= " AND " & "Convert(" & varFilterBe & ", System.String) LIKE" & " '*" & Split(1) & "*'"
                ElseIf ColDataType.Equals(GetType(String)) Then
                    strObjBeBnMask &= " AND " & varFilterBe & " LIKE" & " '*" & Split(1) & "*'"
                End If
            End If
        End If
        If Split.Length > 2 And varFilterBn <> "" Then
            If Trim(Split(2)) <> "" Then
                ColDataType = DbData.Columns(varFilterBn).DataType
                If ColTypeIsNumeric() Then
                    strObjBeBnMask &= " AND " & "Convert(" & varFilterBn & ", System.String) LIKE" & " '*" & Split(2) & "*'"
                ElseIf ColDataType.Equals(GetType(String)) Then
                    strObjBeBnMask &= " AND " & varFilterBn & " LIKE" & " '*" & Split(2) & "*'"
                End If
            End If
        End If
        Return strObjBeBnMask
    End Function

    ''' <summary>
    ''' Relies on the caller having set ColDataType, SuchTextSplit and an empty SuchKriterium.
    ''' Example: "ab cd" on the string column Name gives Name LIKE '*ab*' OR Name LIKE '*cd*'; the
    ''' first word gets only its pattern because the leading "Name LIKE" is added at the return.
    ''' Column types other than numeric or string yield Nothing.
    ''' </summary>
    Private Function SetRowFilter(filterField As String, sonderfallAdrName As Boolean, benutzerSuche As String) As String
        If ColTypeIsNumeric() Then
            For Each txtCol In SuchTextSplit
                If SuchKriterium = "" Then
                    SuchKriterium &= "'*" & txtCol & "*'"
                Else
                    SuchKriterium &= " OR Convert(" & filterField & ", System.String) LIKE " & "'*" & txtCol & "*'"
                End If
            Next
            Return "Convert(" & filterField & ", System.String) LIKE " & SuchKriterium
        ElseIf ColDataType.Equals(GetType(String)) Then
            ' In the "Sachkonten-Auswahlhilfe" form, searching ADRName, the whole input is a
            ' prefix pattern, so "ab c" gives ADRName LIKE 'ab c*'.
            If Me.Text = "Sachkonten-Auswahlhilfe" And sonderfallAdrName = True Then
                Return filterField & " LIKE " & "'" & benutzerSuche & "*'"
            Else
                For Each txtCol In SuchTextSplit
                    If SuchKriterium = "" Then
                        SuchKriterium &= "'*" & txtCol & "*'"
                    Else
                        SuchKriterium &= " OR " & filterField & " LIKE " & "'*" & txtCol & "*'"
                    End If
                Next
                If sonderfallAdrName = True And filterField = "ADRName" Then
                    Return filterField & " LIKE " & SuchKriterium & " OR ADRName2 LIKE " & SuchKriterium & " OR ADRName3 LIKE " & SuchKriterium
                Else
                    Return filterField & " LIKE " & SuchKriterium
                End If
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' In VB, Integer is Int32 and Long is Int64, so the test covers 16-, 32- and 64-bit integers,
    ''' Decimal and Double. Single and all other types count as non-numeric.
    ''' </summary>
    Private Function ColTypeIsNumeric() As Boolean
        Return ColDataType.Equals(GetType(Int16)) Or ColDataType.Equals(GetType(Int32)) Or ColDataType.Equals(GetType(Int64)) Or ColDataType.Equals(GetType(Integer)) Or ColDataType.Equals(GetType(Long)) Or ColDataType.Equals(GetType(Decimal)) Or ColDataType.Equals(GetType(Double))
    End Function

    ''' <summary>
    ''' Marks the first cell of the first visible row after each filter. Errors, for example while
    ''' the grid is being rebound, are ignored.
    ''' </summary>
    Private Sub SelektierZeile()
        Try
            If MultiSelect Then
                If auswGrid.RowCount > 0 Then
                    auswGrid.Rows(0).Cells(0).Selected = True
                End If
            Else
                If auswGridAlt.RowCount > 0 Then
                    auswGridAlt.Rows(0).Cells(0).Selected = True
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Overridable for derived forms. Before closing, it clears Auswahl1 to Auswahl3, so a caller
    ''' reading them after cancel sees empty strings.
    ''' </summary>
    Public Overridable Sub cmdAbbruch_Click(sender As Object, e As EventArgs) Handles cmdAbbruch.Click
        varAuswahl1 = ""
        varAuswahl2 = ""
        varAuswahl3 = ""
        Me.Close()
    End Sub

    Public Overridable Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        BestätigeAuswahl()
    End Sub

    ''' <summary>
    ''' Returns the grid that MultiSelect made active, so callers need not branch on the mode
    ''' themselves.
    ''' </summary>
    Public Function getGrid() As Windows.Forms.DataGridView
        If MultiSelect Then
            Return auswGrid
        Else
            Return auswGridAlt
        End If
    End Function

    ''' <summary>
    ''' In multi-select mode a double click belongs to the selection, so it confirms only while
    ''' multi-select mode is off.
    ''' </summary>
    Private Sub auswGrid_CellMouseDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles auswGrid.CellMouseDoubleClick
        If auswGrid.IsMultiSelectOn = False Then

            cmdOK_Click(cmdOK, Nothing)
        End If

    End Sub

    Private Sub auswGridAlt_RowHeaderMouseDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles auswGridAlt.RowHeaderMouseDoubleClick
        cmdOK_Click(cmdOK, Nothing)
    End Sub


    ''' <summary>
    ''' Three paths. With the multi-select grid and multi-selection allowed, the selected keys go to
    ''' lstOfObjekte and the form closes. With the multi-select grid but multi-selection not
    ''' allowed, Auswahl1 to Auswahl5 were already filled by auswGrid_SelectionChanged, so only a
    ''' current row is required. With the single grid, the current row's named cells are read here.
    ''' </summary>
    Public Overridable Sub BestätigeAuswahl()
        If MultiSelect Then
            If auswGrid.IsMultiSelectErlaubt Then
                If Not IsNothing(auswGrid._selectedRowDictionary) Then
                    If auswGrid._selectedRowDictionary.Count > 0 Then

                        ' Values are sorted as strings, so "10/1" comes before "2/1", and blank
                        ' keys are dropped. lstOfObjekte is cleared on each selection change, so
                        ' it holds only the current selection.
                        Dim lstSorted = auswGrid._selectedRowDictionary.OrderBy(Function(d) d.Value).ToList
                        For Each itm In lstSorted

                            If Trim(itm.Value).Length = 0 Then
                                ' do nothing
                            Else
                                lstOfObjekte.Add(itm.Value)
                            End If
                        Next

                    End If
                End If

                Close()
                Exit Sub

            Else

                If auswGrid.CurrentRow Is Nothing Then
                    MsgBox("Es wurde keine Auswahl getätigt.", MsgBoxStyle.Exclamation, "Warnung")
                    Exit Sub
                End If

            End If
        Else
            If auswGridAlt.CurrentRow Is Nothing Then
                MsgBox("Es wurde keine Auswahl getätigt.", MsgBoxStyle.Exclamation, "Warnung")
                Exit Sub
            End If
            ' The current row is made the selected row so that SelectedRows(0) is the row the user
            ' is on. Auswahl2 to Auswahl5 are read only when their names are set and the cell is
            ' not DBNull, so a null cell leaves the previous value.
            Dim interCurRow As Integer = auswGridAlt.CurrentRow.Index
            auswGridAlt.Rows(interCurRow).Selected = True
            Dim selectedRow As DataGridViewRow = auswGridAlt.SelectedRows(0)

            varAuswahl1 = selectedRow.Cells(Auswahl1Name).Value
            If Trim(Auswahl2Name) <> "" Then If Not IsDBNull(selectedRow.Cells(Auswahl2Name).Value) Then varAuswahl2 = selectedRow.Cells(Auswahl2Name).Value
            If Trim(Auswahl3Name) <> "" Then If Not IsDBNull(selectedRow.Cells(Auswahl3Name).Value) Then varAuswahl3 = selectedRow.Cells(Auswahl3Name).Value
            If Trim(Auswahl4Name) <> "" Then If Not IsDBNull(selectedRow.Cells(Auswahl4Name).Value) Then varAuswahl4 = selectedRow.Cells(Auswahl4Name).Value
            If Trim(Auswahl5Name) <> "" Then If Not IsDBNull(selectedRow.Cells(Auswahl5Name).Value) Then varAuswahl5 = selectedRow.Cells(Auswahl5Name).Value
        End If

        Me.Close()
    End Sub

#Region "Adress Art Filterung"

    ''' <summary>
    ''' Each address-type button sets the columns used by the number search and sort, relabels the
    ''' number option, and reloads through DontRepeatYourself. The other buttons return when their
    ''' statement is empty; this one reloads the full select.
    ''' </summary>
    Private Sub rdArtAlle_CheckedChanged(sender As Object, e As EventArgs) Handles rdArtAlle.CheckedChanged
        If FormGeladen = False Then Exit Sub
        If rdArtAlle.Checked = False Then Exit Sub

        rdFilterObj.Text = "Adress-Nummer"
        varFilterObj = "ADRNummer"
        varFilterBe = ""
        varFilterBn = ""

        DontRepeatYourself(varFullSelect)
        txtSuchText.Focus()
    End Sub

    Private Sub rdArtBNs_CheckedChanged(sender As Object, e As EventArgs) Handles rdArtBNs.CheckedChanged
        If FormGeladen = False Then Exit Sub
        If rdArtBNs.Checked = False Then Exit Sub
        If varFilterNurBNs = String.Empty Then Exit Sub

        rdFilterObj.Text = "Obj/Be/Bn-Nummer"
        varFilterObj = "BnObjNr"
        varFilterBe = "BnBeNr"
        varFilterBn = "BnBnNr"

        DontRepeatYourself(varFilterNurBNs)
        txtSuchText.Focus()
    End Sub

    Private Sub rdArtHEs_CheckedChanged(sender As Object, e As EventArgs) Handles rdArtHEs.CheckedChanged
        If FormGeladen = False Then Exit Sub
        If rdArtHEs.Checked = False Then Exit Sub
        ' Rows of this type have only object and HE parts, so the Bn column is cleared and
        ' SuchFelderAnzeigen shows two number boxes.
        If varFilterNurHEs = String.Empty Then Exit Sub

        rdFilterObj.Text = "Obj/He-Nummer"
        varFilterObj = "HeObjNr"
        varFilterBe = "HeHeNr"
        varFilterBn = ""

        DontRepeatYourself(varFilterNurHEs)
        txtSuchText.Focus()
    End Sub

    Private Sub rdArtKred_CheckedChanged(sender As Object, e As EventArgs) Handles rdArtKred.CheckedChanged
        If FormGeladen = False Then Exit Sub
        If rdArtKred.Checked = False Then Exit Sub
        ' Both rdArtKred and rdArtDeb search the single column "AdNr", so Be and Bn are cleared.
        If varFilterNurKred = String.Empty Then Exit Sub

        varFilterObj = "AdNr"
        varFilterBe = ""
        varFilterBn = ""
        rdFilterObj.Text = "Kunden-Nummer"

        DontRepeatYourself(varFilterNurKred)
        txtSuchText.Focus()
    End Sub

    Private Sub rdArtDeb_CheckedChanged(sender As Object, e As EventArgs) Handles rdArtDeb.CheckedChanged
        If FormGeladen = False Then Exit Sub
        If rdArtDeb.Checked = False Then Exit Sub
        If varFilterNurDeb = String.Empty Then Exit Sub

        varFilterObj = "AdNr"
        varFilterBe = ""
        varFilterBn = ""
        rdFilterObj.Text = "Kunden-Nummer"

        DontRepeatYourself(varFilterNurDeb)
        txtSuchText.Focus()
    End Sub

    Private Sub rdArtSubBNs_CheckedChanged(sender As Object, e As EventArgs) Handles rdArtSubBNs.CheckedChanged
        If FormGeladen = False Then Exit Sub
        If rdArtSubBNs.Checked = False Then Exit Sub
        If varFilterNurSubBn = String.Empty Then Exit Sub

        rdFilterObj.Text = "Obj/Be/SubBn-Nummer"
        varFilterObj = "SubBnObjNr"
        varFilterBe = "SubBnBeNr"
        varFilterBn = "SubBnSubBnNr"

        DontRepeatYourself(varFilterNurSubBn)
        txtSuchText.Focus()
    End Sub

    Private Sub rdVersand_CheckedChanged(sender As Object, e As EventArgs) Handles rdVersand.CheckedChanged
        If FormGeladen = False Then Exit Sub
        If rdVersand.Checked = False Then Exit Sub
        If varFilterNurVersandAdr = String.Empty Then Exit Sub

        rdFilterObj.Text = "Obj/Be/Bn-Nummer"
        varFilterObj = "BnObjNr"
        varFilterBe = "BnBeNr"
        varFilterBn = "BnBnNr"

        DontRepeatYourself(varFilterNurVersandAdr)
        txtSuchText.Focus()
    End Sub

    Private Sub rdNichtZugeordnete_CheckedChanged(sender As Object, e As EventArgs) Handles rdNichtZugeordnete.CheckedChanged
        If FormGeladen = False Then Exit Sub
        If rdNichtZugeordnete.Checked = False Then Exit Sub
        If varFilterNichtZugeordnete = String.Empty Then Exit Sub

        rdFilterObj.Text = "Adress-Nummer"
        varFilterObj = "ADRNummer"
        varFilterBe = ""
        varFilterBn = ""
        ' DbHelpData must hold the shipping-address rows before the reload, because the exclusion
        ' step that DontRepeatYourself runs with True reads it.
        DbHelpData = DbHelpCon.abfrageAusführen(varFilterNurVersandAdr)
        DontRepeatYourself(varFilterNichtZugeordnete, True)

        txtSuchText.Focus()
    End Sub

    ''' <summary>
    ''' Removes every row whose first column, as Integer, equals column 3 of a DbHelpData row. On
    ''' any exception, DbData stays unfiltered. When no row remains, DbData becomes an empty table
    ''' with the same columns. Null key cells are not matched.
    ''' </summary>
    Private Sub ExcludeVersandadressen()
        Try
            ' Example: helper rows with 7 and 9 in column 3 give the list {7, 9}. Data rows whose
            ' first column is 7 or 9 are dropped, while 8 and null keys stay.
            Dim arrColisToRemove = (From rowId In DbHelpData.Select Where Not IsDBNull(rowId(3)) Select CInt(rowId(3))).ToList
            Dim filteredRows As DataRow() = (From row In DbData.Select Where IsDBNull(row(0)) OrElse Not arrColisToRemove.Contains(CInt(row(0)))).ToArray
            Dim filteredDT As DataTable
            If filteredRows.Length = 0 Then
                ' CopyToDataTable throws on an empty sequence, so an empty result uses Clone to
                ' keep the column layout.
                filteredDT = DbData.Clone()
            Else
                filteredDT = filteredRows.CopyToDataTable
            End If
            DbData = filteredDT
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Eingabe von Nummern"

    ''' <summary>
    ''' Shared by the three number boxes. After filtering, focus is put back on the box that
    ''' changed.
    ''' </summary>
    Private Sub txtSuchNummern_TextChanged(sender As Object, e As EventArgs) Handles txtSuchBnNr.TextChanged, txtSuchObjNr.TextChanged, txtSuchBeNr.TextChanged
        SucheNachNummern()
        sender.Focus()

    End Sub

    ''' <summary>
    ''' Filters from the separate number boxes and escapes each value with EscapeLikeWert. The
    ''' object condition is always present; Be and Bn add AND conditions only when their box holds
    ''' non-blank text and a column is set. Example: object 12, Be empty, Bn 3 gives object LIKE
    ''' '*12*' AND Bn LIKE '*3*'.
    ''' </summary>
    Private Sub SucheNachNummern()

        Dim mvarsuchobjnr As String = EscapeLikeWert(txtSuchObjNr.Text)
        Dim tmpTxt As String = ""

        ColDataType = DbData.Columns(varFilterObj).DataType
        If ColDataType.Equals(GetType(Int16)) Or ColDataType.Equals(GetType(Int32)) Or ColDataType.Equals(GetType(Int64)) Or ColDataType.Equals(GetType(Integer)) Or ColDataType.Equals(GetType(Long)) Or ColDataType.Equals(GetType(Decimal)) Or ColDataType.Equals(GetType(Double)) Then
            tmpTxt = "Convert(" & varFilterObj & ", System.String) LIKE" & " '*" & mvarsuchobjnr & "*'"
        ElseIf ColDataType.Equals(GetType(String)) Then
            tmpTxt = varFilterObj & " LIKE" & " '*" & mvarsuchobjnr & "*'"
        End If

        If txtSuchBeNr.Text.Length > 0 And varFilterBe <> "" Then
            If Trim(txtSuchBeNr.Text) <> "" Then
                ColDataType = DbData.Columns(varFilterBe).DataType
                If ColDataType.Equals(GetType(Int16)) Or ColDataType.Equals(GetType(Int32)) Or ColDataType.Equals(GetType(Int64)) Or ColDataType.Equals(GetType(Integer)) Or ColDataType.Equals(GetType(Long)) Or ColDataType.Equals(GetType(Decimal)) Or ColDataType.Equals(GetType(Double)) Then
                    tmpTxt &= " AND " & "Convert(" & varFilterBe & ", System.String) LIKE" & " '*" & EscapeLikeWert(txtSuchBeNr.Text) & "*'"
                ElseIf ColDataType.Equals(GetType(String)) Then
                    tmpTxt &= " AND " & varFilterBe & " LIKE" & " '*" & EscapeLikeWert(txtSuchBeNr.Text) & "*'"

                End If
            End If
        End If
        If txtSuchBnNr.Text.Length > 0 And varFilterBn <> "" Then
            If Trim(txtSuchBnNr.Text) <> "" Then
                ColDataType = DbData.Columns(varFilterBn).DataType
                If ColDataType.Equals(GetType(Int16)) Or ColDataType.Equals(GetType(Int32)) Or ColDataType.Equals(GetType(Int64)) Or ColDataType.Equals(GetType(Integer)) Or ColDataType.Equals(GetType(Long)) Or ColDataType.Equals(GetType(Decimal)) Or ColDataType.Equals(GetType(Double)) Then
                    tmpTxt &= " AND " & "Convert(" & varFilterBn & ", System.String) LIKE" & " '*" & EscapeLikeWert(txtSuchBnNr.Text) & "*'"
                ElseIf ColDataType.Equals(GetType(String)) Then
                    tmpTxt &= " AND " & varFilterBn & " LIKE" & " '*" & EscapeLikeWert(txtSuchBnNr.Text) & "*'"
                End If
            End If
        End If
        DbView.RowFilter = tmpTxt

        lblDatensätze.Text = DbView.Count
        If MultiSelect Then
            If auswGrid.RowCount > 0 Then
                auswGrid.Rows(0).Cells(0).Selected = True
            End If
        Else
            If auswGridAlt.RowCount > 0 Then
                auswGridAlt.Rows(0).Cells(0).Selected = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Doubles single quotes and wraps *, %, [ and ] in brackets, so DataView LIKE treats them
    ''' literally: a*b'c becomes a[*]b''c. It is Shared, so it can be used without a form instance.
    ''' </summary>
    Public Shared Function EscapeLikeWert(wert As String) As String
        Dim sb As New System.Text.StringBuilder
        For Each c As Char In wert
            Select Case c
                Case "'"c
                    sb.Append("''")
                Case "*"c, "%"c, "["c, "]"c
                    sb.Append("[").Append(c).Append("]")
                Case Else
                    sb.Append(c)
            End Select
        Next
        Return sb.ToString
    End Function

#End Region

#Region "Options-Filter"

    ''' <summary>
    ''' Option 5 sorts by the Filter1 column, the same column its search uses; varFilter5 plays no
    ''' part in sorting.
    ''' </summary>
    Private Sub rdFilter5_CheckedChanged(sender As Object, e As EventArgs) Handles rdFilter5.CheckedChanged
        If FormGeladen = False Then Exit Sub
        If rdFilter5.Checked = False Then Exit Sub

        DbView.Sort = varFilter1

        SuchFelderAnzeigen(False)

        txtSuchText.Focus()
    End Sub

    Private Sub rdFilter6_CheckedChanged(sender As Object, e As EventArgs) Handles rdFilter6.CheckedChanged
        If FormGeladen = False Then Exit Sub
        If rdFilter6.Checked = False Then Exit Sub

        DbView.Sort = varFilter6

        SuchFelderAnzeigen(False)

        txtSuchText.Focus()
    End Sub

#End Region

#Region "Default-Filter"

    ''' <summary>
    ''' Two lookups in the general database. The user's row for this FormId in
    ''' AuswahlhilfeUserEinstellugnen gives FilterDefaultID, which is matched as ComboIndex in
    ''' AuswahlhilfeFilter to find the FilterID returned. A missing row in either table, or any
    ''' exception, returns -1, which init reads as no stored default.
    ''' </summary>
    Private Function GetDefaultFilter(info As hvwZwInfo.hvwZwInfo) As Integer
        Try
            Dim OptionsNr As Integer = 0
            ' --------------------------------------------
            '   Prüfe ob User schon einen Standard gesetzt 
            '   Wenn nicht, dann -1 zurückgeben
            ' --------------------------------------------
            Using DbCon As New hvwDBConNET
                ' This local DbCon hides the form's field, so the lookups use short-lived
                ' connections that Using disposes, and the main connection's path stays untouched.
                DbCon.pfad = info.HvDbPfadAllg

                Dim DT As DataTable = DbCon.abfrageAusführen("SELECT * FROM AuswahlhilfeUserEinstellugnen " &
                                                             " WHERE FormID = " & FormId & " AND UserNr = " & info.UserNr)
                ' Folgendes geht, wenn: 
                '                       ingeschränkte user kein eintrag auf die datei hat 
                If DT Is Nothing OrElse DT.Rows.Count = 0 Then Return -1

                OptionsNr = CInt(DT.Rows(0)("FilterDefaultID"))
            End Using

            ' ------------------------------------------
            '   Default Filter auslesen und zurückgeben
            ' ------------------------------------------
            Using DbCon As New hvwDBConNET
                DbCon.pfad = info.HvDbPfadAllg

                Dim DT As DataTable = DbCon.abfrageAusführen("SELECT * FROM AuswahlhilfeFilter " &
                                                             " WHERE FormID = " & FormId & " AND ComboIndex = " & OptionsNr)
                If DT Is Nothing OrElse DT.Rows.Count = 0 Then Return -1

                Return CInt(DT.Rows(0)("FilterID"))
            End Using
        Catch
            Return -1
        End Try
    End Function

#End Region


#Region "Multi-Selection"

    ''' <summary>
    ''' Column names whose cell values CreateDictionary joins with "/" to form each selected row's
    ''' key. While this is unset or empty, the dictionary is not rebuilt.
    ''' </summary>
    Private varArrayMultiSelect() As String

    Public Property ArrayMultiSel() As String()
        Get
            Return varArrayMultiSelect
        End Get
        Set(ByVal value() As String)
            varArrayMultiSelect = value
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds auswGrid._selectedRowDictionary from the current selection, keyed by row index and
    ''' valued by the joined cells. Example: ArrayMultiSel {"BnObjNr","BnBeNr","BnBnNr"} and a row
    ''' 12, 3, 5 give "12/3/5". A row is skipped when its index or its value is already present, so
    ''' two rows with equal keys count once.
    ''' </summary>
    Private Sub CreateDictionary()
        If IsNothing(ArrayMultiSel) Then Exit Sub
        If ArrayMultiSel.Length = 0 Then Exit Sub
        If Not FormGeladen Then Exit Sub

        auswGrid._selectedRowDictionary.Clear()
        Dim strValue As String = ""

        For rowId = 0 To auswGrid.SelectedRows.Count - 1
            For rowValueId = 0 To ArrayMultiSel.Length - 1
                If rowValueId > 0 Then
                    strValue &= "/" & auswGrid.SelectedRows(rowId).Cells(ArrayMultiSel(rowValueId)).Value.ToString
                Else
                    strValue = auswGrid.SelectedRows(rowId).Cells(ArrayMultiSel(rowValueId)).Value.ToString
                End If
            Next

            If auswGrid._selectedRowDictionary.ContainsKey(auswGrid.SelectedRows(rowId).Index) Then
                Continue For
            End If

            If auswGrid._selectedRowDictionary.ContainsValue(strValue) Then
                Continue For
            End If

            auswGrid._selectedRowDictionary.Add(auswGrid.SelectedRows(rowId).Index, strValue)
        Next

        If auswGrid.IsMultiSelectOn Then
            tsTextLabel.Text = auswGrid.SelectedRows.Count.ToString & " ausgewählt"
        End If
    End Sub

    Private Sub tsAktiviereMultiSelect_Click(sender As Object, e As EventArgs) Handles tsAktiviereMultiSelect.Click
        ' Toggles multi-select mode on the grid. The label serves as the selection counter while
        ' the mode is on and as the caption while it is off.
        auswGrid.IsMultiSelectOn = Not auswGrid.IsMultiSelectOn
        tsTextLabel.Enabled = auswGrid.IsMultiSelectOn
        If auswGrid.IsMultiSelectOn Then
            tsAktiviereMultiSelect.Image = My.Resources.checked_Checkbox_28x28
            tsTextLabel.Text = ""
        Else
            tsTextLabel.Text = "Mehrfach-Auswahl"
            tsAktiviereMultiSelect.Image = My.Resources.unchecked_Checkbox_28x28
        End If
    End Sub

    Private Sub tsAuswahlOk_Click(sender As Object, e As EventArgs) Handles tsAuswahlOk.Click
        cmdOK_Click(cmdOK, e)
    End Sub

    Private Sub tsAbbrechen_Click(sender As Object, e As EventArgs) Handles tsAbbrechen.Click
        cmdAbbruch_Click(cmdAbbruch, e)
    End Sub

    Private Sub auswGrid_SelectionChanged(sender As Object, e As EventArgs) Handles auswGrid.SelectionChanged
        ' Skipped while ShiftSelection selects a range, so the dictionary is rebuilt once at the
        ' end instead of once per row.
        If disableSelectEvent Then Exit Sub
        If Not FormGeladen Then Exit Sub

        lstOfObjekte.Clear()

        CreateDictionary()

        ' Prüfung, da beim aufruf und reload funktion der Multiselect abschaltet, soll er
        ' nach ende der reload funktion die akuelle zeile selektieren, wnen multiselect abgeschaltet ...
        ' ... dann wird code block ausgeführt.
        If auswGrid.IsMultiSelectOn = False Then
            ' With multi-select mode off, the single selected row is copied to Auswahl1 to
            ' Auswahl5 at once, so confirming on the multi-select grid already finds them filled.
            Dim LastSelected As DataGridViewRow

            ' SelectedRows.Item(0) throws when nothing is selected, so the exception serves as the
            ' exit for an empty selection.
            Try
                If IsNothing(auswGrid.SelectedRows.Item(0)) Then
                    Exit Sub
                End If
            Catch ex As Exception
                Exit Sub
            End Try

            LastSelected = auswGrid.SelectedRows.Item(0)
            varAuswahl1 = LastSelected.Cells(Auswahl1Name).Value
            If Trim(Auswahl2Name) <> "" Then If Not IsDBNull(auswGrid.SelectedRows(0).Cells(Auswahl2Name).Value) Then varAuswahl2 = LastSelected.Cells(Auswahl2Name).Value
            If Trim(Auswahl3Name) <> "" Then If Not IsDBNull(LastSelected.Cells(Auswahl3Name).Value) Then varAuswahl3 = LastSelected.Cells(Auswahl3Name).Value
            If Trim(Auswahl4Name) <> "" Then If Not IsDBNull(LastSelected.Cells(Auswahl4Name).Value) Then varAuswahl4 = LastSelected.Cells(Auswahl4Name).Value
            If Trim(Auswahl5Name) <> "" Then If Not IsDBNull(LastSelected.Cells(Auswahl5Name).Value) Then varAuswahl5 = LastSelected.Cells(Auswahl5Name).Value
        End If

    End Sub

    ''' <summary>
    ''' Sorting moves rows to other indexes, so the index-keyed dictionary and the selection are
    ''' both cleared.
    ''' </summary>
    Private Sub auswGrid_Sorted(sender As Object, e As EventArgs) Handles auswGrid.Sorted
        If auswGrid.IsMultiSelectErlaubt = True And MultiSelect = True Then
            auswGrid.ClearSelection()
            auswGrid._selectedRowDictionary.Clear()
        End If
    End Sub

    ''' <summary>
    ''' True while ShiftSelection selects rows, which makes auswGrid_SelectionChanged skip. The
    ''' Finally block in ShiftSelection always resets it.
    ''' </summary>
    Private disableSelectEvent As Boolean = False
    ''' <summary>
    ''' Übernimmt mehrfachselektion in dictionary
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>Diese funktion wirft ein MultiSelectGrid Event, das in der Base Klasse eintraf.</remarks>
    Private Sub ShiftSelection(sender As Object, e As EventArgs) Handles auswGrid.ShiftSelection
        Try
            Try
                ' Selects every row between the last selected row and the current one, inclusive,
                ' in either direction: 7 to 4 selects 7, 6, 5 and 4. Afterwards
                ' LastSelectedRowIndex is set to -1, which the >= 0 check treats as having no
                ' starting row.
                If My.Computer.Keyboard.ShiftKeyDown = True And auswGrid.IsMultiSelectOn = True Then

                    disableSelectEvent = True

                    If auswGrid.LastSelectedRowIndex >= 0 And auswGrid.CurrentRowIndex >= 0 Then

                        If auswGrid.LastSelectedRowIndex > auswGrid.CurrentRowIndex Then

                            For iRowIdx = auswGrid.LastSelectedRowIndex To auswGrid.CurrentRowIndex Step -1
                                auswGrid.Rows(iRowIdx).Selected = True
                            Next
                        Else
                            For iRowIdx = auswGrid.LastSelectedRowIndex To auswGrid.CurrentRowIndex
                                auswGrid.Rows(iRowIdx).Selected = True
                            Next
                        End If

                        CreateDictionary()

                        auswGrid.LastSelectedRowIndex = -1

                    End If

                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        Finally

            disableSelectEvent = False

        End Try


    End Sub

    ''' <summary>
    ''' A double click on any cell of the single grid confirms the current row, as does a double
    ''' click on its row header.
    ''' </summary>
    Private Sub auswGridAlt_CellMouseDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles auswGridAlt.CellMouseDoubleClick
        cmdOK_Click(auswGridAlt, Nothing)
    End Sub

    ''' <summary>
    ''' Public result list for multi-selection. BestätigeAuswahl fills it, and each selection change
    ''' clears it.
    ''' </summary>
    Public lstOfObjekte As List(Of String) = New List(Of String)

#End Region

#Region "VermieterBn"

    ''' <summary>
    ''' Switches between the VermieterBn statement and the full select. DontRepeatYourself reapplies
    ''' the active sort option to the reloaded data.
    ''' </summary>
    Private Sub chkVermieterBn_CheckedChanged(sender As Object, e As EventArgs) Handles chkVermieterBn.CheckedChanged
        If FormGeladen = False Then Exit Sub
        Dim strSelect As String = ""
        If chkVermieterBn.Checked Then
            strSelect = varVermieterSelect
        Else
            strSelect = varFullSelect
        End If
        DontRepeatYourself(strSelect)
        txtSuchText.Focus()
    End Sub


#End Region

End Class
