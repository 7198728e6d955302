' Builds a fixed-width text export of tenant data for a chosen heating-cost provider and record
' type, and prints or designs a journal of the exported lines with the ListLabel library. On load,
' the form reads the export-folder setting and fills the provider list; selecting a provider fills
' the record-type list. A run starts in DruckVerarbeitung. It reads the period, creates an empty
' export file and loads the field layout and the sign lists, and then BnVerarbeitung walks the
' selected units and calls Senden for each. Senden finds the tenant row valid for the period and
' fills each layout field from tenant, address, key and prescription data. It pads or cuts each
' field to its length, appends the line to the file and adds a matching journal row. The period,
' the current object and unit numbers, the tenant row and the export path live in shared form
' fields, so they must be set in that order before Senden runs.
Imports System
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports hvwAllgError.err

Imports hvwDBCon.hvwDBConNET
Imports quariRa.funktionen
Imports quariRa.hvwStandardForm
Imports combit.ListLabel24
Imports combit.ListLabel24.DataProviders

Public Class frmHKSchnittstelleExport
#Region "Variablendeklaration"

#Region "Tabellen"
    ''' <summary>
    ''' ÜbergabeTabelle is the journal table. BuildTabelle creates it anew at the start of each run
    ''' and DruckerDatensatz fills it. MaData holds the client row whose columns DruckVerarbeitung
    ''' turns into report variables.
    ''' </summary>
    Private ÜbergabeTabelle, MaData As DataTable
#End Region

#Region "Datenbanken"
    ''' <summary>
    ''' Each table below has its own connection object. Edits to a query result are saved by calling
    ''' update on the connection that ran that query, as AeSelect, SetErstAnlageKz and
    ''' cmdFileDialog_Click do after EndCurrentEdit.
    ''' </summary>
    Private MaCon As New hvwDBConNET
    Private HkSatzArtData As DataTable
    Private HkSatzArtCon As New hvwDBConNET
    Private HkSatzFeldData As DataTable
    Private HkSatzFeldCon As New hvwDBConNET
    ''' <summary>
    ''' Holds the units picked in the BeAuswahl control. Each row gives the BeObjNr and BeBeNr that
    ''' BnVerarbeitung copies into curObjNr and curBeNr before calling Senden.
    ''' </summary>
    Private BeAuswData As DataTable
    Private OoData As DataTable
    Private OoCon As New hvwDBConNET
    Private HzLieferData As DataTable
    Private HzLieferCon As New hvwDBConNET
    Private ObjHzLieferData As DataTable
    Private ObjHzLieferCon As New hvwDBConNET
    ''' <summary>
    ''' Holds the sign-replacement rows of the current provider, read by UmschluesselSelect and
    ''' split there into lstUmschlusselPlus and lstUmschlusselMinus.
    ''' </summary>
    Private HkUmschluesselData As DataTable
    Private HkUmschluesselCon As New hvwDBConNET
    Private AeData As DataTable
    Private AeCon As New hvwDBConNET
    Private SchlData As DataTable
    Private SchlCon As New hvwDBConNET
    Private BnData As DataTable
    Private BnCon As New hvwDBConNET
    Private VoData As DataTable
    Private VoCon As New hvwDBConNET

    Private DbTablesData As DataTable()
    Private DbTablesCons As hvwDBConNET()
#End Region

#Region "Datenazeilen"

#End Region

#Region "Primitive Typen"
    ''' <summary>
    ''' Set from the provider list. It filters the record types, the object assignments and the sign
    ''' rows, and together with HkSatzArtID it chooses the branch in Senden.
    ''' </summary>
    Private HzLieferantenID As Integer
    ''' <summary>
    ''' Holds the HKSANr of the selected record type, taken from lstCurrentSatzart. With
    ''' HzLieferantenID it picks the layout in SetSatzArtObject.
    ''' </summary>
    Private HkSatzArtID As Integer

    ''' <summary>
    ''' Holds the layout of the chosen record type. Senden walks its varSatzArtFelder in array
    ''' order, so the field index i used in the Case branches is the position in that array.
    ''' </summary>
    Private HkSatzArt As clsHKSatzart

    ''' <summary>
    ''' These are fixed processing bounds. SetErstAnlageKz and GetObjPoNr put them into their SQL,
    ''' and FormatiereText uses them as the fallback when a date value is empty.
    ''' </summary>
    Private VerarbeitungsStart As DateTime = #1/1/2017#
    Private VerarbeitungsEnde As DateTime = #12/31/2099#

    ''' <summary>
    ''' Holds the replacement characters for the last digit of an amount. UmschluesselSelect fills
    ''' them and format 3 in FormatiereText indexes them. Both stay Nothing when the provider has no
    ''' sign rows.
    ''' </summary>
    Private lstUmschlusselPlus, lstUmschlusselMinus As List(Of String)

    ''' <summary>
    ''' After AeSelect or cmdFileDialog_Click this holds the export base folder. Once SetOutputPath
    ''' has run it holds the full path of the current export file, and WriteToExportFile appends to
    ''' whatever path it holds.
    ''' </summary>
    Private strExportDatei As String

    ''' <summary>
    ''' Runs parallel to the items of cmbHKSatzart. Position n holds the HKSANr of the item shown at
    ''' position n, because the list itself only shows the description.
    ''' </summary>
    Private lstCurrentSatzart As List(Of Integer)
    ''' <summary>
    ''' Object and unit number of the unit being exported. BnVerarbeitung sets them before each
    ''' Senden call, and BnSelect, GetNutzflaeche and GetAkontoBetrag read them.
    ''' </summary>
    Private curObjNr, curBeNr As Integer

    ''' <summary>
    ''' The export period, parsed from the two input fields. DruckVerarbeitung sets both before any
    ''' record is built, and the tenant, key and journal logic all compare against them.
    ''' </summary>
    Private dateExportBeginn As DateTime
    Private dateExportEnde As DateTime

    ''' <summary>
    ''' The tenant row BnSelect picked for the current unit, or Nothing when no tenant covers the
    ''' whole period.
    ''' </summary>
    Private BnRow As DataRow

    ''' <summary>
    ''' Senden sets HeizungsPoNr and WarmwasserPoNr to the posting numbers found for heating and
    ''' warm water. A value of -1 means no posting was found.
    ''' </summary>
    Private HeizungsPoNr, HeizungsPoMwstProz, WarmwasserPoNr, WarmwasserPoMwstProz As Integer

    ''' <summary>
    ''' Running number of the journal rows. DruckVerarbeitung resets it and DruckerDatensatz raises
    ''' it by one per row, so the first row of a run gets 1.
    ''' </summary>
    Private curZeilenNr As Integer
#End Region

#End Region

    ''' <summary>
    ''' Prepares the form in a fixed order: database paths, the unit selection control, the export
    ''' folder, the provider and record-type lists, the default period and finally the read-only
    ''' limits.
    ''' </summary>
    Private Sub frmHKSchnittstelleExport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Try
            ' Connections for client tables such as objects, settings, tenants, keys and
            ' prescriptions point at HvDbPfadMand. Those for the shared layout, provider and sign
            ' tables point at HvDbPfadAllg. Every later query of a connection goes to the path set
            ' here.
            MaCon.pfad = Info.HvDbPfadMand
            OoCon.pfad = Info.HvDbPfadMand
            ObjHzLieferCon.pfad = Info.HvDbPfadMand
            AeCon.pfad = Info.HvDbPfadMand

            HkSatzArtCon.pfad = Info.HvDbPfadAllg
            HkSatzFeldCon.pfad = Info.HvDbPfadAllg
            HzLieferCon.pfad = Info.HvDbPfadAllg
            HkUmschluesselCon.pfad = Info.HvDbPfadAllg

            SchlCon.pfad = Info.HvDbPfadMand
            BnCon.pfad = Info.HvDbPfadMand
            VoCon.pfad = Info.HvDbPfadMand

            BeAuswahl.init(Info)
            ToolBar.Visible = False

            ' This must be set before HzLieferSelect. Selecting the first provider there raises
            ' the index change that runs SatzartSelect, and its query filters on this value.
            varSendenEmpfangenKz = SendenEmpfangenKz.Senden

            ' AeSelect settles the export base folder, creating the setting if needed, and shows
            ' it in lblBasisverzeichnis.
            AeSelect()
            ' Fills the providers and, by selecting the first one, also sets HzLieferantenID and
            ' loads its record types.
            HzLieferSelect()

            ' The default period is the whole current year, as day.month.year text.
            ' DruckVerarbeitung later checks it with IsDate and converts it with CDate.
            inpPeriodeVon.Text = "01.01." & Now.Year
            inpPeriodeBis.Text = "31.12." & Now.Year

            ' With read-only rights the inputs are locked by nurLesen, and the folder button and
            ' the start button are also switched off, so neither the setting nor an export run can
            ' be triggered from them.
            If Info.Zugriffsrecht.Heizkosten = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then
                Call funktionen.nurLesen(Me)
                cmdFileDialog.Enabled = False
                DruckStarten.Enabled = False
            End If

            ' This is set only when every loading step got through without an exception.
            FormGeladen = True

        Catch ex As Exception
            ' übergibt eine informative Message-Box im Fehlerfall, 
            ' die Programmausführung wird dadurch NICHT unterbrochen
            err.ProgrammName = "frmHkSchnittstelleExoport, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

#Region "Datenbanken-Schließen"
    ''' <summary>
    ''' Runs on FormClosed and closes each connection field in turn. The tables already read stay in
    ''' memory, but no later query can use these connections.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles Me.FormClosed
        'alle Daten-pool-verbindungen trennen()
        MaCon.schließen()
        OoCon.schließen()
        ObjHzLieferCon.schließen()
        AeCon.schließen()

        HkSatzArtCon.schließen()
        HkSatzFeldCon.schließen()
        HzLieferCon.schließen()
        HkUmschluesselCon.schließen()
        SchlCon.schließen()
        BnCon.schließen()
        VoCon.schließen()
    End Sub

#End Region

#Region "Userinterface"
    ''' <summary>
    ''' Reloads the record types whenever the provider changes, so lstCurrentSatzart and the
    ''' record-type list follow the new provider.
    ''' </summary>
    Private Sub cmbHzLieferanten_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbHzLieferanten.SelectedIndexChanged
        Try
            ' A negative index means the selection was cleared, for example while the list is
            ' being refilled. The previous provider ID is kept then.
            If cmbHzLieferanten.SelectedIndex < 0 Then Exit Sub
            ' The provider ID is the HKFFAHvNr of the HzLieferData row at the list position.
            HzLieferantenID = CInt(HzLieferData.Rows(cmbHzLieferanten.SelectedIndex)("HKFFAHvNr"))
            SatzartSelect()

        Catch ex As Exception
            ' übergibt eine informative Message-Box im Fehlerfall, 
            ' die Programmausführung wird dadurch NICHT unterbrochen
            err.ProgrammName = "frmHkSchnittstelleExoport, in cmbHzLieferanten.SelectedIndexChanged"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Maps the list position back to the record-type number through lstCurrentSatzart, which
    ''' SatzartSelect keeps in the same order as the items.
    ''' </summary>
    Private Sub cmbHKSatzart_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbHKSatzart.SelectedIndexChanged
        Try
            ' A cleared list gives index -1. HkSatzArtID then keeps its previous value instead of
            ' failing on the lookup.
            If cmbHKSatzart.SelectedIndex < 0 Then Exit Sub
            HkSatzArtID = lstCurrentSatzart(cmbHKSatzart.SelectedIndex)

        Catch ex As Exception
            ' übergibt eine informative Message-Box im Fehlerfall, 
            ' die Programmausführung wird dadurch NICHT unterbrochen
            err.ProgrammName = "frmHkSchnittstelleExoport, in cmbHKSatzart.SelectedIndexChanged"
            err.VbStandardFehler(ex)
        End Try
    End Sub

#End Region

#Region "Senden Methoden"
    ''' <summary>
    ''' Builds one fixed-width line for the current unit. Each layout field contributes one piece:
    ''' its fixed text, a fill for reserve fields, or a value chosen by provider, record type and
    ''' field index and then formatted to the field length. The line is appended to the export file
    ''' and a journal row is added for it.
    ''' </summary>
    Private Sub Senden()

        ' exportString grows field by field. Its final length is the sum of all produced pieces,
        ' which is printed to the debug output before writing.
        Dim exportString As String = ""
        Dim fixFeldValue As String = ""
        Dim curFeldValue As String = ""
        Dim varValue As String = ""
        ' True means the field is written as fill only. A Case branch sets it to False when it has
        ' a value that FormatiereText must format.
        Dim bErlaubtLeerFeld As Boolean = False

        ' strBuchName, decBetrag and strPoNrText are not reset per field, so the journal row gets
        ' whatever the last name and amount branches left. Record types whose branches set none of
        ' them give an empty name, zero and an empty text.
        Dim strBuchName As String = ""
        Dim decBetrag As Decimal = 0
        Dim strPoNrText As String = ""

        Try
            ' BnSelect sets BnRow for curObjNr and curBeNr. When no tenant covers the whole
            ' period, this unit produces neither a file line nor a journal row.
            Call BnSelect()
            If IsNothing(BnRow) Then Exit Sub

            For i = 0 To HkSatzArt.varSatzArtFelder.Length - 1
                varValue = ""
                ' A field without its own Case branch is written as pure fill characters.
                curFeldValue = ""
                bErlaubtLeerFeld = True
                With HkSatzArt.varSatzArtFelder(i)

                    ' A fixed text is used as it stands, with no padding or cutting to the field
                    ' length.
                    If .FixerText.Length > 0 Then
                        fixFeldValue = .FixerText

                    ' Reserve fields are pure fill. Auffuellen with no text repeats the fill
                    ' character Laenge times, for example five spaces for a five-character field
                    ' with a space fill.
                    ElseIf .ReserveFeld Then
                        fixFeldValue = Auffuellen(.Laenge, .Auffuellzeichen)

                    Else

                        ' The branch is chosen by the provider and record-type pair. For a pair
                        ' with no branch here, every field that is neither fixed nor reserve is
                        ' written as fill.
                        If HzLieferantenID = 2 And HkSatzArtID = 6 Then
                            Select Case i
                                ' For this pair only field 1 carries a value. The empty Cases 2 to
                                ' 6 leave the defaults set above, so those fields are written as
                                ' fill.
                                Case 1
                                    If Not IsDBNull(BnRow("BnHKAnlageNr")) Then
                                        curFeldValue = BnRow("BnHKAnlageNr")
                                        bErlaubtLeerFeld = False
                                    Else
                                        bErlaubtLeerFeld = True
                                    End If
                                Case 2

                                Case 3

                                Case 4

                                Case 5

                                Case 6

                            End Select

                        ElseIf HzLieferantenID = 2 And HkSatzArtID = 5 Then
                            Select Case i
                                ' A null column leaves the field as fill instead of raising an
                                ' error when the value is read.
                                Case 1
                                    If Not IsDBNull(BnRow("BnHKAnlageNr")) Then
                                        curFeldValue = BnRow("BnHKAnlageNr")
                                        bErlaubtLeerFeld = False
                                    Else
                                        bErlaubtLeerFeld = True
                                    End If
                                Case 2
                                    If Not IsDBNull(BnRow("BnHKAbnehmerNr")) Then
                                        curFeldValue = BnRow("BnHKAbnehmerNr")
                                        bErlaubtLeerFeld = False
                                    Else
                                        bErlaubtLeerFeld = True
                                    End If
                                Case 3
                                    ' Field 3 is the combined object, unit and tenant number from
                                    ' GetFullObjBeBnNr, for example "00012000301".
                                    curFeldValue = GetFullObjBeBnNr()
                                    bErlaubtLeerFeld = False
                                Case 4
                                    ' The address name is also kept in strBuchName for the journal
                                    ' row.
                                    curFeldValue = GetAdrName()
                                    strBuchName = curFeldValue
                                    bErlaubtLeerFeld = False
                                Case 5
                                    ' The area is the 'NFL' key value valid for the whole period,
                                    ' or "0" when there is none.
                                    curFeldValue = GetNutzflaeche()
                                    bErlaubtLeerFeld = False
                                Case 6
                                    bErlaubtLeerFeld = True
                                Case 7
                                    ' The date column is converted to text through VB's
                                    ' date-to-string conversion. When that text is only "00:00:00"
                                    ' it has no date part, so a fixed start date is put in its
                                    ' place before FormatiereText parses it.
                                    If Not IsDBNull(BnRow("BnBezugsDatum")) Then
                                        curFeldValue = BnRow("BnBezugsDatum")
                                        If curFeldValue = "00:00:00" Then curFeldValue = "01.01.1900"
                                        bErlaubtLeerFeld = False
                                    Else
                                        bErlaubtLeerFeld = True
                                    End If
                                Case 8
                                    If Not IsDBNull(BnRow("BnAuszugsDatum")) Then
                                        curFeldValue = BnRow("BnAuszugsDatum")
                                        ' Same as the move-in date, with a fixed far end date in
                                        ' place of a move-out that converts to "00:00:00".
                                        If curFeldValue = "00:00:00" Then curFeldValue = "31.12.2099"
                                        bErlaubtLeerFeld = False
                                    Else
                                        bErlaubtLeerFeld = True
                                    End If
                                Case 9
                                    ' Heating is posting kind 51 on the object. With a posting
                                    ' found, its prescribed amount becomes both the field value
                                    ' and the journal amount. Otherwise the field is fill and the
                                    ' journal text ends in "???".
                                    HeizungsPoNr = GetObjPoNr(BnRow("BnObjNr"), 51)
                                    If HeizungsPoNr > 0 Then
                                        curFeldValue = GetAkontoBetrag(HeizungsPoNr)
                                        ' An amount text that does not parse as Decimal gives zero
                                        ' in the journal, while the field still receives the raw
                                        ' text.
                                        If Decimal.TryParse(curFeldValue, decBetrag) Then
                                            decBetrag = curFeldValue
                                        Else
                                            decBetrag = 0
                                        End If
                                        strPoNrText = "HEIZUNG " & HeizungsPoNr.ToString
                                        bErlaubtLeerFeld = False
                                    Else
                                        bErlaubtLeerFeld = True
                                        strPoNrText = "HEIZUNG ???"
                                    End If
                                Case 10
                                    ' Works like the heating field with posting kind 52. Because
                                    ' it comes later in the field order, it decides the journal
                                    ' amount and text when both fields are present.
                                    WarmwasserPoNr = GetObjPoNr(BnRow("BnObjNr"), 52)
                                    If WarmwasserPoNr > 0 Then
                                        curFeldValue = GetAkontoBetrag(WarmwasserPoNr)
                                        If Decimal.TryParse(curFeldValue, decBetrag) Then
                                            decBetrag = curFeldValue
                                        Else
                                            decBetrag = 0
                                        End If
                                        strPoNrText = "WARMWASSER " & WarmwasserPoNr.ToString
                                        bErlaubtLeerFeld = False
                                    Else
                                        bErlaubtLeerFeld = True
                                        strPoNrText = "WARMWASSER ???"
                                    End If
                            End Select

                        ElseIf HzLieferantenID = 1 And HkSatzArtID = 3 Then
                            Select Case i
                                Case 1
                                    ' For this pair the customer number, centre number and
                                    ' reference fields follow the same rule: a null column leaves
                                    ' the field as fill.
                                    If Not IsDBNull(BnRow("BnHKKundenNr")) Then
                                        curFeldValue = BnRow("BnHKKundenNr")
                                        bErlaubtLeerFeld = False
                                    Else
                                        bErlaubtLeerFeld = True
                                    End If
                                Case 2
                                    If Not IsDBNull(BnRow("BnHKTechemRechenzentrumsnummer")) Then
                                        curFeldValue = BnRow("BnHKTechemRechenzentrumsnummer")
                                        bErlaubtLeerFeld = False
                                    Else
                                        bErlaubtLeerFeld = True
                                    End If
                                Case 4
                                    If Not IsDBNull(BnRow("BnHKTechemOrdnungsbegriff")) Then
                                        curFeldValue = BnRow("BnHKTechemOrdnungsbegriff")
                                        bErlaubtLeerFeld = False
                                    Else
                                        bErlaubtLeerFeld = True
                                    End If
                                Case 5
                                    ' Assigning the DateTime to a String converts it through the
                                    ' current culture. FormatiereText parses it back with CDate,
                                    ' so both sides use the same culture.
                                    curFeldValue = dateExportBeginn
                                    bErlaubtLeerFeld = False
                                Case 6
                                    If Not IsDBNull(BnRow("BnHKTechemKundenOrdnungsbegriff")) Then
                                        curFeldValue = BnRow("BnHKTechemKundenOrdnungsbegriff")
                                        bErlaubtLeerFeld = False
                                    Else
                                        bErlaubtLeerFeld = True
                                    End If
                                Case 8
                                    curFeldValue = GetAdrName()
                                    strBuchName = curFeldValue
                                    bErlaubtLeerFeld = False
                                Case 10
                                    ' Postcode, town and the street part of the tenant address
                                    ' come from separate helpers, so each lands in its own field.
                                    curFeldValue = funktionen.getAnschriftPLZ(BnRow("AdrNr"), Info)
                                    bErlaubtLeerFeld = False
                                Case 11
                                    curFeldValue = funktionen.getAnschriftOrt(BnRow("AdrNr"), Info)
                                    bErlaubtLeerFeld = False
                                Case 13
                                    curFeldValue = funktionen.getAnschriftOhnePlzOrt(BnRow("AdrNr"), Info, True)
                                    bErlaubtLeerFeld = False
                                Case 15
                                    ' For a date-range field the period start goes in curFeldValue
                                    ' and the end in varValue. FormatiereText receives varValue as
                                    ' its second text.
                                    curFeldValue = dateExportBeginn
                                    varValue = dateExportEnde
                                    bErlaubtLeerFeld = False
                                Case 16
                                    If Not IsDBNull(BnRow("BnHKTechemMieteEigentum")) Then
                                        curFeldValue = BnRow("BnHKTechemMieteEigentum")
                                        bErlaubtLeerFeld = False
                                    Else
                                        bErlaubtLeerFeld = True
                                    End If
                                Case 20
                                    If Not IsDBNull(BnRow("BnMwstProzent")) Then
                                        ' The VAT percentage is written as read from the tenant
                                        ' row. A null value leaves the field as fill.
                                        curFeldValue = BnRow("BnMwstProzent")
                                        bErlaubtLeerFeld = False
                                    Else
                                        bErlaubtLeerFeld = True
                                    End If
                                Case 28
                                    ' The area is fetched again for this record type through the
                                    ' same period-bound key lookup.
                                    curFeldValue = GetNutzflaeche()
                                    bErlaubtLeerFeld = False
                                Case 29
                                    HeizungsPoNr = GetObjPoNr(BnRow("BnObjNr"), 51)
                                    If HeizungsPoNr > 0 Then
                                        curFeldValue = GetAkontoBetrag(HeizungsPoNr)
                                        If Decimal.TryParse(curFeldValue, decBetrag) Then
                                            decBetrag = curFeldValue
                                        Else
                                            decBetrag = 0
                                        End If
                                        strPoNrText = "HEIZUNG " & HeizungsPoNr.ToString
                                        bErlaubtLeerFeld = False
                                    Else
                                        bErlaubtLeerFeld = True
                                        strPoNrText = "HEIZUNG ???"
                                    End If
                                Case 31
                                    WarmwasserPoNr = GetObjPoNr(BnRow("BnObjNr"), 52)
                                    If WarmwasserPoNr > 0 Then
                                        curFeldValue = GetAkontoBetrag(WarmwasserPoNr)
                                        If Decimal.TryParse(curFeldValue, decBetrag) Then
                                            decBetrag = curFeldValue
                                        Else
                                            decBetrag = 0
                                        End If
                                        strPoNrText = "WARMWASSER " & WarmwasserPoNr.ToString
                                        bErlaubtLeerFeld = False
                                    Else
                                        bErlaubtLeerFeld = True
                                        strPoNrText = "WARMWASSER ???"
                                    End If
                                ' These Cases contain no statements. Their fields behave like
                                ' fields without a branch.
                                Case 3

                                Case 7

                                Case 9

                                Case 12

                                Case 14

                                Case 17

                                Case 18

                                Case 19
                                    ' Weggang Mieteranteil
                                Case 30
                                    ' Boolean-Abgrechnung ja / nein
                            End Select
                        ElseIf HzLieferantenID = 1 And HkSatzArtID = 4 Then
                            ' Techem Ausgang Wasserzähler-Ablesung 

                            Select Case i
                                Case 1
                                    ' This pair uses a different field numbering from record type
                                    ' 3. For example, the postcode is field 6 here but field 10
                                    ' there, so each branch must be kept to its own layout.
                                    If Not IsDBNull(BnRow("BnHKKundenNr")) Then
                                        curFeldValue = BnRow("BnHKKundenNr")
                                        bErlaubtLeerFeld = False
                                    Else
                                        bErlaubtLeerFeld = True
                                    End If
                                Case 2
                                    If Not IsDBNull(BnRow("BnHKTechemRechenzentrumsnummer")) Then
                                        curFeldValue = BnRow("BnHKTechemRechenzentrumsnummer")
                                        bErlaubtLeerFeld = False
                                    Else
                                        bErlaubtLeerFeld = True
                                    End If
                                Case 4
                                    If Not IsDBNull(BnRow("BnHKTechemOrdnungsbegriff")) Then
                                        curFeldValue = BnRow("BnHKTechemOrdnungsbegriff")
                                        bErlaubtLeerFeld = False
                                    Else
                                        bErlaubtLeerFeld = True
                                    End If
                                Case 6
                                    curFeldValue = funktionen.getAnschriftPLZ(BnRow("AdrNr"), Info)
                                    bErlaubtLeerFeld = False
                                Case 7
                                    curFeldValue = funktionen.getAnschriftOrt(BnRow("AdrNr"), Info)
                                    bErlaubtLeerFeld = False
                                Case 9
                                    curFeldValue = funktionen.getAnschriftOhnePlzOrt(BnRow("AdrNr"), Info, True)
                                    bErlaubtLeerFeld = False
                                Case 11
                                    ' The date range again comes from the period, in the same
                                    ' two-value form as for record type 3.
                                    curFeldValue = dateExportBeginn
                                    varValue = dateExportEnde
                                    bErlaubtLeerFeld = False
                                Case 12
                                    If Not IsDBNull(BnRow("BnHKTechemKundenOrdnungsbegriff")) Then
                                        curFeldValue = BnRow("BnHKTechemKundenOrdnungsbegriff")
                                        bErlaubtLeerFeld = False
                                    Else
                                        bErlaubtLeerFeld = True
                                    End If
                                Case 16
                                    ' The area is fetched through the same period-bound key lookup
                                    ' as for the other record types.
                                    curFeldValue = GetNutzflaeche()
                                    bErlaubtLeerFeld = False
                                Case 17
                                    HeizungsPoNr = GetObjPoNr(BnRow("BnObjNr"), 51)
                                    If HeizungsPoNr > 0 Then
                                        curFeldValue = GetAkontoBetrag(HeizungsPoNr)
                                        If Decimal.TryParse(curFeldValue, decBetrag) Then
                                            decBetrag = curFeldValue
                                        Else
                                            decBetrag = 0
                                        End If
                                        strPoNrText = "HEIZUNG " & HeizungsPoNr.ToString
                                        bErlaubtLeerFeld = False
                                    Else
                                        bErlaubtLeerFeld = True
                                        strPoNrText = "HEIZUNG ???"
                                    End If
                                Case 21
                                    WarmwasserPoNr = GetObjPoNr(BnRow("BnObjNr"), 52)
                                    If WarmwasserPoNr > 0 Then
                                        curFeldValue = GetAkontoBetrag(WarmwasserPoNr)
                                        If Decimal.TryParse(curFeldValue, decBetrag) Then
                                            decBetrag = curFeldValue
                                        Else
                                            decBetrag = 0
                                        End If
                                        strPoNrText = "WARMWASSER " & WarmwasserPoNr.ToString
                                        bErlaubtLeerFeld = False
                                    Else
                                        bErlaubtLeerFeld = True
                                        strPoNrText = "WARMWASSER ???"
                                    End If
                            End Select

                        ElseIf HzLieferantenID = 4 And HkSatzArtID = 10 Then
                            Select Case i
                                Case 1
                                    ' For provider 4 with record type 10, nulls in the customer,
                                    ' plant and consumer number columns again leave the field as
                                    ' fill.
                                    If Not IsDBNull(BnRow("BnHKKundenNr")) Then
                                        curFeldValue = BnRow("BnHKKundenNr")
                                        bErlaubtLeerFeld = False
                                    Else
                                        bErlaubtLeerFeld = True
                                    End If
                                Case 3
                                    If Not IsDBNull(BnRow("BnHKAnlageNr")) Then
                                        curFeldValue = BnRow("BnHKAnlageNr")
                                        bErlaubtLeerFeld = False
                                    Else
                                        bErlaubtLeerFeld = True
                                    End If
                                Case 4
                                    ' Field 4 carries only the period start.
                                    curFeldValue = dateExportBeginn
                                    bErlaubtLeerFeld = False
                                Case 5
                                    If Not IsDBNull(BnRow("BnHKAbnehmerNr")) Then
                                        curFeldValue = BnRow("BnHKAbnehmerNr")
                                        bErlaubtLeerFeld = False
                                    Else
                                        bErlaubtLeerFeld = True
                                    End If
                                Case 7
                                    curFeldValue = GetAdrName()
                                    strBuchName = curFeldValue
                                    bErlaubtLeerFeld = False
                                Case 9
                                    curFeldValue = funktionen.getAnschriftPLZ(BnRow("AdrNr"), Info)
                                    bErlaubtLeerFeld = False
                                Case 10
                                    curFeldValue = funktionen.getAnschriftOrt(BnRow("AdrNr"), Info)
                                    bErlaubtLeerFeld = False
                                Case 12
                                    curFeldValue = funktionen.getAnschriftOhnePlzOrt(BnRow("AdrNr"), Info, True)
                                    bErlaubtLeerFeld = False
                                Case 14
                                    curFeldValue = dateExportBeginn
                                    varValue = dateExportEnde
                                    bErlaubtLeerFeld = False
                                Case 16
                                    ' Field 16 is the text "0", so it goes through formatting and
                                    ' padding like a real value instead of being filled.
                                    curFeldValue = "0" ' Unterschied-Betrag
                                    bErlaubtLeerFeld = False
                                Case 19
                                    curFeldValue = GetNutzflaeche()
                                    bErlaubtLeerFeld = False
                                Case 20
                                    HeizungsPoNr = GetObjPoNr(BnRow("BnObjNr"), 51)
                                    If HeizungsPoNr > 0 Then
                                        curFeldValue = GetAkontoBetrag(HeizungsPoNr)
                                        If Decimal.TryParse(curFeldValue, decBetrag) Then
                                            decBetrag = curFeldValue
                                        Else
                                            decBetrag = 0
                                        End If
                                        strPoNrText = "HEIZUNG " & HeizungsPoNr.ToString
                                        bErlaubtLeerFeld = False
                                    Else
                                        bErlaubtLeerFeld = True
                                        strPoNrText = "HEIZUNG ???"
                                    End If
                                Case 21
                                    ' Field 21 repeats the area value already written in field 19.
                                    curFeldValue = GetNutzflaeche()
                                    bErlaubtLeerFeld = False
                                Case 22
                                    WarmwasserPoNr = GetObjPoNr(BnRow("BnObjNr"), 52)
                                    If WarmwasserPoNr > 0 Then
                                        curFeldValue = GetAkontoBetrag(WarmwasserPoNr)
                                        If Decimal.TryParse(curFeldValue, decBetrag) Then
                                            decBetrag = curFeldValue
                                        Else
                                            decBetrag = 0
                                        End If
                                        strPoNrText = "WARMWASSER " & WarmwasserPoNr.ToString
                                        bErlaubtLeerFeld = False
                                    Else
                                        bErlaubtLeerFeld = True
                                        strPoNrText = "WARMWASSER ???"
                                    End If
                            End Select
                        ElseIf HzLieferantenID = 4 And HkSatzArtID = 11 Then
                            Select Case i
                                ' This pair sets no name or amount, so its journal rows show zero
                                ' and an empty text.
                                Case 1
                                    If Not IsDBNull(BnRow("BnHKKundenNr")) Then
                                        curFeldValue = BnRow("BnHKKundenNr")
                                        bErlaubtLeerFeld = False
                                    Else
                                        bErlaubtLeerFeld = True
                                    End If
                                Case 3
                                    If Not IsDBNull(BnRow("BnHKAnlageNr")) Then
                                        curFeldValue = BnRow("BnHKAnlageNr")
                                        bErlaubtLeerFeld = False
                                    Else
                                        bErlaubtLeerFeld = True
                                    End If
                                Case 5
                                    curFeldValue = funktionen.getAnschriftPLZ(BnRow("AdrNr"), Info)
                                    bErlaubtLeerFeld = False
                                Case 6
                                    curFeldValue = funktionen.getAnschriftOrt(BnRow("AdrNr"), Info)
                                    bErlaubtLeerFeld = False
                                Case 8
                                    curFeldValue = funktionen.getAnschriftOhnePlzOrt(BnRow("AdrNr"), Info, True)
                                    bErlaubtLeerFeld = False
                                Case 10
                                    curFeldValue = dateExportBeginn
                                    varValue = dateExportEnde
                                    bErlaubtLeerFeld = False
                            End Select
                        End If
                        ' An empty field is fill only. Otherwise the value goes through
                        ' FormatiereText with the field's format number, fill character and
                        ' length, and it is never treated as a negative amount.
                        If bErlaubtLeerFeld Then
                            fixFeldValue = Auffuellen(.Laenge, .Auffuellzeichen)
                        Else
                            fixFeldValue = FormatiereText(.Laenge,
                                                          .Auffuellzeichen,
                                                          curFeldValue,
                                                          .ZeichenFormatID, varValue, False)
                        End If
                    End If
                End With
                ' Pieces are joined without separators, so the position of each field in the line
                ' depends on the lengths of all fields before it.
                exportString &= fixFeldValue
            Next
            Debug.Print(exportString.Length.ToString)
            ' The file line is written before the journal row. If writing fails, WriteToExportFile
            ' reports it and the journal row is still added.
            Call WriteToExportFile(exportString)
            Call DruckerDatensatz(decBetrag, strPoNrText, strBuchName)

        Catch ex As Exception
            ' übergibt eine informative Message-Box im Fehlerfall, 
            ' die Programmausführung wird dadurch NICHT unterbrochen
            err.ProgrammName = "frmHkSchnittstelleExoport, in Senden"
            err.VbStandardFehler(ex)
        End Try
    End Sub
#End Region

#Region "Datenbank MDT"
    ''' <summary>
    ''' Reads setting 403 as the export base folder. A missing row is created with the default
    ''' folder and saved. A stored folder that is gone and cannot be created is reset to that
    ''' default.
    ''' </summary>
    Private Sub AeSelect()

        Try
            AeCon.pfad = Info.HvDbPfadMand
            Dim Row As DataRow
            AeData = AeCon.abfrageAusführen("SELECT * FROM AllgEinstellungen WHERE AllgEinstNr = 403")
            ' The primary key lets Rows.Find look the setting up by its number.
            AeData.PrimaryKey = New DataColumn() {AeData.Columns("AllgEinstNr")}

            With AeData
                Row = .Rows.Find(403)
                If (Row Is Nothing) Then
                    ' The default folder is the document path, then the client number, then a
                    ' fixed export sub path.
                    Row = AeData.NewRow()
                    With Row
                        .Item("AllgEinstNr") = 403
                        .Item("AllgEinstWert") = funktionen.getDokPath() & Info.MandantNummer.ToString() & "\Heizkosten\Export\"
                        strExportDatei = funktionen.getDokPath() & Info.MandantNummer.ToString() & "\Heizkosten\Export\"

                        If Not IO.Directory.Exists(strExportDatei) Then
                            ' A failed folder creation for the new setting is ignored, and the
                            ' path is saved anyway.
                            Try : IO.Directory.CreateDirectory(strExportDatei) : Catch ex As Exception
                            End Try
                        End If

                        .Item("AllgEinstText") = "Pfad für Heizkosten-Abrechnungsdateien - Export"
                    End With

                    AeData.Rows.Add(Row)
                    ' EndCurrentEdit commits the pending edit of the bound table before update
                    ' writes the new row back.
                    BindingContext(AeData).EndCurrentEdit()

                    AeCon.update()
                Else
                    strExportDatei = Row("AllgEinstWert").ToString

                    If Not IO.Directory.Exists(strExportDatei) Then
                        ' The warning appears and the setting falls back to the default only when
                        ' creating the stored folder fails. A stored folder that can simply be
                        ' recreated is kept.
                        Try : IO.Directory.CreateDirectory(strExportDatei) : Catch ex As Exception
                            MsgBox("Das von Ihnen eingestellte Basisverzeichnis für den Export von Heizkosten-Abrechnungs-Dateien ist nicht (mehr) vorhanden.  Es wird automatisch auf das Standardverzeichnis zurückgesetzt.  Sie können es jederzeit über den Button '...' auf ein von Ihnen dafür vorgesehenes Verzeichnis abändern.", MsgBoxStyle.Exclamation,
                                   "Verzeichnis nicht gefunden")
                            Row("AllgEinstWert") = funktionen.getDokPath() & Info.MandantNummer.ToString() & "\Heizkosten\Export\"
                            strExportDatei = funktionen.getDokPath() & Info.MandantNummer.ToString() & "\Heizkosten\Export\"
                            BindingContext(AeData).EndCurrentEdit()

                            AeCon.update()
                        End Try

                    End If

                End If
            End With

            ' The label shows the folder that strExportDatei holds after the setting has been
            ' settled.
            lblBasisverzeichnis.Text = strExportDatei
        Catch ex As Exception
            ' übergibt eine informative Message-Box im Fehlerfall, 
            ' die Programmausführung wird dadurch NICHT unterbrochen
            err.ProgrammName = "frmHkSchnittstelleExoport, in AeSelect"
            err.VbStandardFehler(ex)
        End Try

    End Sub

#End Region

#Region "Bestandnehmer"

    ''' <summary>
    ''' Picks the first tenant row of the unit, in descending move-out order, that covers the whole
    ''' export period. The tenant must have moved in on or before the period start and move out on
    ''' or after the period end. A date earlier than the cutoff in the condition counts as open on
    ''' that side. A tenant leaving in the middle of the period fails the second test and is
    ''' skipped.
    ''' </summary>
    Private Sub BnSelect()
        Try
            ' Cleared first, so that a failed query or no match leaves Nothing, which Senden
            ' checks before building a line.
            BnRow = Nothing
            BnData = BnCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten WHERE BnObjNr = " & curObjNr & " AND BnBeNr = " & curBeNr & " ORDER BY BnAuszugsDatum DESC;")
            For n As Integer = 0 To BnData.Rows.Count - 1
                ' CDate on a null date column throws. The search then ends in the Catch with BnRow
                ' still Nothing, because no earlier row had matched.
                If (CDate(BnData.Rows(n)("BnBezugsDatum")) <= dateExportBeginn Or CDate(BnData.Rows(n)("BnBezugsDatum")) < CDate("01.01.1900")) And (CDate(BnData.Rows(n)("BnAuszugsDatum")) >= dateExportEnde Or CDate(BnData.Rows(n)("BnAuszugsDatum")) < CDate("01.01.1900")) Then
                    BnRow = BnData.Rows(n)
                    Exit For
                End If
            Next
        Catch ex As Exception
            ' übergibt eine informative Message-Box im Fehlerfall, 
            ' die Programmausführung wird dadurch NICHT unterbrochen
            err.ProgrammName = "frmHkSchnittstelleExoport, in BnSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the name of the tenant's address from funktionen.getAdressName. On an error the
    ''' message is shown and an empty name is used for both the field and the journal.
    ''' </summary>
    Private Function GetAdrName() As String
        Try
            GetAdrName = funktionen.getAdressName(BnRow("AdrNr"), Info, True, True, False)
        Catch ex As Exception
            ' übergibt eine informative Message-Box im Fehlerfall, 
            ' die Programmausführung wird dadurch NICHT unterbrochen
            err.ProgrammName = "frmHkSchnittstelleExoport, in GetAdrName"
            err.VbStandardFehler(ex)
            GetAdrName = ""
        End Try
    End Function

    ''' <summary>
    ''' Joins the object number (5 digits), unit number (4) and tenant number (2), each zero-padded.
    ''' For example, object 12, unit 3 and tenant 1 give "00012000301". On an error it returns "0".
    ''' </summary>
    Private Function GetFullObjBeBnNr() As String
        Try
            GetFullObjBeBnNr = CInt(BnRow("BnObjNr")).ToString("D5") & CInt(BnRow("BnBeNr")).ToString("D4") & CInt(BnRow("BnBnNr")).ToString("D2")
        Catch ex As Exception
            ' übergibt eine informative Message-Box im Fehlerfall, 
            ' die Programmausführung wird dadurch NICHT unterbrochen
            err.ProgrammName = "frmHkSchnittstelleExoport, in GetFullObjBeBnNr"
            err.VbStandardFehler(ex)
            GetFullObjBeBnNr = "0"
        End Try
    End Function

    ''' <summary>
    ''' Returns the amount of the unit's key with short name 'NFL' whose row is valid from on or
    ''' before the period start to on or after the period end. Only the first matching row is used.
    ''' With no match, or on an error, it returns "0".
    ''' </summary>
    Private Function GetNutzflaeche() As String
        Try
            ' The period dates are put into the SQL as text and turned into dates by DATEVALUE, so
            ' their text form must be one the database can read.
            SchlData = SchlCon.abfrageAusführen("SELECT BeSchlDaten.BeSchlBetrag " _
                                                  & "FROM  " _
                                                  & "(BeSchlDaten INNER JOIN ObjSchlDaten " _
                                                  & "ON (BeSchlDaten.BeSchlSchlPos = ObjSchlDaten.ObjSchlPos) " _
                                                  & " AND (BeSchlDaten.BeSchlObjNr = ObjSchlDaten.ObjSchlObjNr)) " _
                                                  & " INNER JOIN AllgSchluesselDaten " _
                                                  & "ON ObjSchlDaten.ObjSchlSchlNr = AllgSchluesselDaten.SchlNummer " _
                                                  & " WHERE " _
                                                  & "(((AllgSchluesselDaten.SchlKurzBezeich)='NFL') " _
                                                  & " AND ((BeSchlDaten.BeSchlObjNr)=" & curObjNr & ") " _
                                                  & " AND ((BeSchlDaten.BeSchlBeNr)=" & curBeNr & ") " _
                                                  & " AND ((BeSchlDaten.BeSchlAbDatum)<=DATEVALUE('" & dateExportBeginn & "')) " _
                                                  & " AND ((BeSchlDaten.BeSchlBisDatum)>=DATEVALUE('" & dateExportEnde & "')));")
            If SchlData.Rows.Count = 0 Then Return "0"

            Return SchlData.Rows(0)("BeSchlBetrag").ToString
        Catch ex As Exception
            ' übergibt eine informative Message-Box im Fehlerfall, 
            ' die Programmausführung wird dadurch NICHT unterbrochen
            err.ProgrammName = "frmHkSchnittstelleExoport, in GetNutzflaeche"
            err.VbStandardFehler(ex)
            Return "0"
        End Try
    End Function

    ''' <summary>
    ''' Returns the VoPoBetrag of the posting for the current unit as text. It returns "0" when
    ''' there is no row or the query fails.
    ''' </summary>
    Private Function GetAkontoBetrag(ByVal PoNr As Integer) As String
        Try
            ' There is no date filter here. An open-ended prescription counts first, otherwise the
            ' one with the latest end date, whatever the export period.
            VoData = VoCon.abfrageAusführen("SELECT VoPoObjNr, VoPoBeNr, VoPoAbDatum, VoPoBisDatum, VoPoMwstProzent, VoPoBetrag, VoPoNr " _
                                            & " FROM Vorschreibungen " _
                                            & " WHERE VoPoNr = " & PoNr & " AND VoPoObjNr = " & curObjNr & " AND VoPoBeNr = " & curBeNr & " ORDER BY IIF(VoPoBisDatum=#12/30/1899#, 0, 1), VoPoBisDatum DESC")

            ' The loop returns on its first pass, so it takes row 0 when any row exists and
            ' otherwise falls through to "0".
            For n = 0 To VoData.Rows.Count - 1
                Return VoData.Rows(n)("VoPoBetrag").ToString
            Next
            Return "0"
        Catch ex As Exception
            ' übergibt eine informative Message-Box im Fehlerfall, 
            ' die Programmausführung wird dadurch NICHT unterbrochen
            err.ProgrammName = "frmHkSchnittstelleExoport, in GetAkontoBetrag"
            err.VbStandardFehler(ex)
            Return "0"
        End Try
    End Function

    ''' <summary>
    ''' Returns the posting number of the first object posting of the given kind whose end is on or
    ''' after VerarbeitungsStart or is the empty date value. It returns -1 when none is found or the
    ''' query fails, and callers only use values above zero.
    ''' </summary>
    Private Function GetObjPoNr(ByVal ObjNr As Integer, ByVal HeizungWarmwasserIndex As Integer) As Integer
        Try
            '51 = Heizung
            '52 = Warmwasser

            OoData = OoCon.abfrageAusführen("SELECT PoNr, PoMwstProz, PoArtKennz, ObjPoObjNr, " _
                                            & " PoKurzBezeich, ObjPoAbDatum, ObjPoBisDatum " _
                                            & " FROM ObjEntgPoDaten INNER JOIN AllgPostenDaten ON ObjEntgPoDaten.ObjPoNr = AllgPostenDaten.PoNr " _
                                            & " WHERE (PoArtKennz = " & HeizungWarmwasserIndex & " AND ObjPoObjNr = " & ObjNr & ") " _
                                            & "AND (ObjPoBisDatum >= DATEVALUE('" & VerarbeitungsStart & "') OR ObjPoBisDatum=#12/30/1899#);")

            If OoData.Rows.Count = 0 Then Return -1

            ' PoNr comes back as Object and is converted implicitly to the Integer result.
            Return OoData.Rows(0)("PoNr")

        Catch ex As Exception
            ' übergibt eine informative Message-Box im Fehlerfall, 
            ' die Programmausführung wird dadurch NICHT unterbrochen
            err.ProgrammName = "frmHkSchnittstelleExoport, in GetObjPoNr"
            err.VbStandardFehler(ex)
            Return -1
        End Try
    End Function
#End Region

#Region "HkSatzart"
    ''' <summary>
    ''' Builds the layout object for the selected provider and record type. It needs exactly one
    ''' record-type row for the pair; none or several give Nothing, and DruckVerarbeitung then stops
    ''' without a message.
    ''' </summary>
    Private Function SetSatzArtObject() As clsHKSatzart
        Try
            ' Selektion der zu verwendenden Satznart
            HkSatzArtData = HkSatzArtCon.abfrageAusführen("SELECT * FROM HKSatzArt WHERE HKSANr = " & HkSatzArtID & " AND HKSAHKCFaNr = " & HzLieferantenID)
            If Not HkSatzArtData.Rows.Count = 1 Then Return Nothing
            ' Selektion der Satzfelder der verwendenden Satzart
            HkSatzFeldData = HkSatzFeldCon.abfrageAusführen("SELECT * FROM HKSatzaufbau WHERE HKSHKSAID = " & HkSatzArtID)
            If HkSatzFeldData.Rows.Count < 0 Then Return Nothing

            Dim cls As New clsHKSatzart(HkSatzArtData.Rows(0), HkSatzFeldData, varSendenEmpfangenKz)

            Return cls
        Catch ex As Exception
            ' übergibt eine informative Message-Box im Fehlerfall, 
            ' die Programmausführung wird dadurch NICHT unterbrochen
            err.ProgrammName = "frmHkSchnittstelleExoport, in SetSatzArtObject"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try
    End Function
#End Region

#Region "Buchungen"

    ''' <summary>
    ''' Walks the selected units and calls Senden for each unit whose object has exactly one
    ''' assignment to the current provider. It returns True once any unit has reached Senden, even
    ''' if Senden wrote nothing, so DruckVerarbeitung checks the journal again afterwards.
    ''' </summary>
    Private Function BnVerarbeitung() As Boolean

        Try
            Dim bSuccess As Boolean = False
            ' Both dates are passed as Date.MinValue and the third argument as Nothing. The
            ' returned table must hold BeObjNr and BeBeNr columns.
            BeAuswData = BeAuswahl.getTable(Date.MinValue, Date.MinValue, Nothing)
            If BeAuswData Is Nothing Then Return bSuccess

            ' An empty selection is reported with a balloon tip and ends the run as a failure.
            If BeAuswData.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000,
                                                  "Kein Datensatz gefunden",
                                                  "Es wurde keine Datensätze zur Verarbeitung gefunden.",
                                                  ToolTipIcon.Info)
                Return bSuccess
            End If

            For n = 0 To BeAuswData.Rows.Count - 1
                ' Units of objects without a unique assignment are skipped. The same check also
                ' sets the first-creation flag of the assignment.
                If Not SetErstAnlageKz(BeAuswData.Rows(n)("BeObjNr")) Then Continue For
                curObjNr = BeAuswData.Rows(n)("BeObjNr")
                curBeNr = BeAuswData.Rows(n)("BeBeNr")
                Call Senden()
                bSuccess = True
            Next

            Return bSuccess
        Catch ex As Exception
            ' übergibt eine informative Message-Box im Fehlerfall, 
            ' die Programmausführung wird dadurch NICHT unterbrochen
            err.ProgrammName = "frmHkSchnittstelleExoport, in BnVerarbeitung"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

#End Region

#Region "Datenbankzugriffe-HZAbrechnung"
    ''' <summary>
    ''' Fills the provider list in HKFFAHvNr order. Selecting the first item raises
    ''' cmbHzLieferanten_SelectedIndexChanged, which sets HzLieferantenID and loads its record
    ''' types.
    ''' </summary>
    Private Sub HzLieferSelect()

        Try

            HzLieferData = HzLieferCon.abfrageAusführen("SELECT HKFFAHvNr, HKFFAHvName FROM HKFirmenstamm ORDER BY HKFFAHvNr")

            For n = 0 To HzLieferData.Rows.Count - 1
                ' The list keeps the order of HzLieferData, which holds each provider's ID.
                cmbHzLieferanten.Items.Add(HzLieferData.Rows(n)("HKFFAHvName"))
            Next

            ' With no providers nothing is selected, so HzLieferantenID stays 0 and the
            ' record-type list stays empty.
            If cmbHzLieferanten.Items.Count > 0 Then cmbHzLieferanten.SelectedIndex = 0

        Catch ex As Exception
            ' übergibt eine informative Message-Box im Fehlerfall, 
            ' die Programmausführung wird dadurch NICHT unterbrochen
            err.ProgrammName = "frmHkSchnittstelleExoport, in HzLieferSelect"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Looks up the object's assignment to the current provider within the fixed processing bounds:
    ''' it must start on or after VerarbeitungsStart and end on or before VerarbeitungsEnde. Exactly
    ''' one row counts as assigned. When its ObjHzErstAnlage is 0, it is set to 1 and saved. Later
    ''' calls for the same object, for example for its second unit, find 1 and only return True.
    ''' </summary>
    Private Function SetErstAnlageKz(ByVal ObjNr As Integer) As Boolean
        Try
            ObjHzLieferData = ObjHzLieferCon.abfrageAusführen("SELECT * FROM ObjHZLieferanten " _
                                                              & "WHERE ObjHZObjNr = " & ObjNr _
                                                              & " AND ObjHKFFAHvNr = " & HzLieferantenID _
                                                              & " AND ObjHzBeginnDatum >= DATEVALUE('" & VerarbeitungsStart & "') " _
                                                              & " AND ObjHzEndeDatum <= DATEVALUE('" & VerarbeitungsEnde & "') " _
                                                              & " ORDER BY ObjHZObjNr, ObjHKFFAHvNr, ObjHzBeginnDatum  ;")

            If ObjHzLieferData.Rows.Count = 1 Then
                ' The column value is compared with 0 through implicit conversion. A null value
                ' here throws, so the check returns False through the Catch.
                If ObjHzLieferData.Rows(0)("ObjHzErstAnlage") = 0 Then
                    ObjHzLieferData.Rows(0)("ObjHzErstAnlage") = 1
                    BindingContext(ObjHzLieferData).EndCurrentEdit()
                    ObjHzLieferCon.update()
                    Application.DoEvents()
                End If
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ' übergibt eine informative Message-Box im Fehlerfall, 
            ' die Programmausführung wird dadurch NICHT unterbrochen
            err.ProgrammName = "frmHkSchnittstelleExoport, in SetErstAnlageKz"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the record-type list for the current provider and direction, keeping
    ''' lstCurrentSatzart parallel to the list items, so position n in both belongs to the same
    ''' HKSANr.
    ''' </summary>
    Private Sub SatzartSelect()
        Try
            ' Clearing the items sets the selected index to -1. The handler ignores that, so
            ' HkSatzArtID keeps its old value until an item is selected again.
            cmbHKSatzart.Items.Clear()

            If IsNothing(lstCurrentSatzart) Then lstCurrentSatzart = New List(Of Integer)
            lstCurrentSatzart.Clear()

            HkSatzArtData = HkSatzArtCon.abfrageAusführen("SELECT * FROM HKSatzArt WHERE HKSAHKCFaNr = " & HzLieferantenID _
                                                          & " AND HKSASendRecieve = " & varSendenEmpfangenKz _
                                                          & " ORDER BY HKSANr")

            For n = 0 To HkSatzArtData.Rows.Count - 1
                lstCurrentSatzart.Add(HkSatzArtData.Rows(n)("HKSANr"))
                cmbHKSatzart.Items.Add(HkSatzArtData.Rows(n)("HKSABezeichnung"))
            Next

            ' Selecting the first item sets HkSatzArtID through the index-change handler. With no
            ' record types for the provider, no item is selected here.
            If cmbHKSatzart.Items.Count > 0 Then cmbHKSatzart.SelectedIndex = 0

        Catch ex As Exception
            ' übergibt eine informative Message-Box im Fehlerfall, 
            ' die Programmausführung wird dadurch NICHT unterbrochen
            err.ProgrammName = "frmHkSchnittstelleExoport, in SatzartSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Splits the provider's sign rows into two lists by HKCVorzeichen: negative values go to the
    ''' minus list, zero or positive values to the plus list, each in HKCFortlNr order. Position k
    ''' in a list is what FormatiereText uses for a last digit k.
    ''' </summary>
    Private Sub UmschluesselSelect()
        Try
            HkUmschluesselData = HkUmschluesselCon.abfrageAusführen("SELECT * FROM HKFUmschluesselung WHERE HKCID = " & HzLieferantenID _
                                                                    & " ORDER BY HKCID, HKCFortlNr;")

            ' The lists are only filled when the provider has rows. Otherwise both lists stay
            ' Nothing.
            lstUmschlusselPlus = Nothing
            lstUmschlusselMinus = Nothing
            If HkUmschluesselData.Rows.Count > 0 Then
                lstUmschlusselPlus = New List(Of String)
                lstUmschlusselMinus = New List(Of String)
                For n = 0 To HkUmschluesselData.Rows.Count - 1
                    ' HKCVorzeichen is compared with 0 through implicit conversion, and HKCAscii
                    ' is added as a String.
                    If HkUmschluesselData.Rows(n)("HKCVorzeichen") < 0 Then
                        lstUmschlusselMinus.Add(HkUmschluesselData.Rows(n)("HKCAscii"))
                    Else
                        lstUmschlusselPlus.Add(HkUmschluesselData.Rows(n)("HKCAscii"))
                    End If
                Next

            End If

        Catch ex As Exception
            ' übergibt eine informative Message-Box im Fehlerfall, 
            ' die Programmausführung wird dadurch NICHT unterbrochen
            err.ProgrammName = "frmHkSchnittstelleExoport, in UmschluesselSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

#End Region

#Region "Verarbeitung"
    ''' <summary>
    ''' Runs one export: it resets the counter and the journal, reads the period, creates the file,
    ''' loads the layout and sign lists, exports the units, and then either prints the journal with
    ''' the template or opens the designer. A failing step ends the run, and most steps stop without
    ''' a message.
    ''' </summary>
    Private Sub DruckVerarbeitung(ByVal bDesignerMode As Boolean)
        Try
            curZeilenNr = 0
            Call BuildTabelle()

            ' Both period fields must parse as dates. Otherwise the run ends silently, before the
            ' file is created.
            If Not IsDate(inpPeriodeVon.Text) Or Not IsDate(inpPeriodeBis.Text) Then Exit Sub

            ' The dates pass through their short text form, so any time part is dropped before
            ' they are stored.
            dateExportBeginn = CDate(inpPeriodeVon.Text).ToShortDateString
            dateExportEnde = CDate(inpPeriodeBis.Text).ToShortDateString
            ' The end date is replaced by the result of funktionen.dhLastDayinMonth for it, and
            ' every later period comparison uses that value.
            dateExportEnde = funktionen.dhLastDayinMonth(dateExportEnde)

            ' The file is created before any record exists, so a run that exports nothing still
            ' leaves an empty file behind.
            If Not SetOutputPath() Then Exit Sub

            HkSatzArt = SetSatzArtObject()
            If IsNothing(HkSatzArt) Then Exit Sub

            ' The sign lists are loaded before the records, because format 3 in FormatiereText
            ' reads them while Senden runs.
            Call UmschluesselSelect()
            If Not BnVerarbeitung() Then Exit Sub

            ' The client row is read only after the export, because it is needed only for the
            ' report variables.
            MaData = funktionen.MandSelect(Info)
            Application.DoEvents()
            ' BnVerarbeitung can succeed without any journal row, for example when no selected
            ' unit has a tenant covering the period. In that case the balloon appears and nothing
            ' is printed.
            If ÜbergabeTabelle.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000,
                                                  "Kein Datensatz gefunden",
                                                  "Es wurde keine Datensätze zur Verarbeitung gefunden.",
                                                  ToolTipIcon.Info)
                Exit Sub
            End If

            ' Without the template file, the designer opens on a fresh ListLabel instance bound
            ' directly to the journal table. Nothing is printed, and the shared Info.ListLabel is
            ' not touched.
            If bDesignerMode And Not IO.File.Exists(Info.HvDbPfadTemplate & "\Templates\HeizkostenExport.lst") Then
                Using LL As New ListLabel
                    LL.DataSource = ÜbergabeTabelle
                    LL.Design()
                End Using
                Exit Sub
            End If

            ' The list date, client names and address are passed to the template as variables, and
            ' the journal rows are passed as the data source.
            Info.ListLabel.Variables.Add("Listendatum", Format(Now, "dd.MM.yyyy"))
            Info.ListLabel.Variables.Add("MandantName1", MaData.Rows(0)("MandName"))
            Info.ListLabel.Variables.Add("MandantName2", MaData.Rows(0)("MandName2"))
            Info.ListLabel.Variables.Add("MandantName3", MaData.Rows(0)("MandName3"))
            Info.ListLabel.Variables.Add("MandantAnschrift", MaData.Rows(0)("MandAnschrift"))
            Dim MandNation As String = ""
            ' A nation code is followed by a dash before the postcode. A null or empty code adds
            ' nothing, leaving just postcode, a space and the town.
            If IsDBNull(MaData.Rows(0)("MandNation")) OrElse MaData.Rows(0)("MandNation") = "" Then
                MandNation = ""
            Else
                MandNation = MaData.Rows(0)("MandNation") & "-"
            End If
            Info.ListLabel.Variables.Add("MandantZusatzAnschrift", MandNation & MaData.Rows(0)("MandPlz") & " " & MaData.Rows(0)("MandOrt"))

            Info.ListLabel.Variables.Add("VonBis", "von " & inpPeriodeVon.Text & " bis " & inpPeriodeBis.Text)
            Application.DoEvents()

            ' Binds the journal under the same name BuildTabelle gave the table, so the template
            ' sees it as HKExportJournal.
            Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "HKExportJournal")
            Application.DoEvents()

            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\HeizkostenExport.lst"
            Application.DoEvents()

            ' In print mode ListLabel shows neither a file selection nor its own print options.
            ' hvwPrinter is created, initialised with Info and shown modally instead.
            If Not bDesignerMode Then
                Application.DoEvents()
                Info.ListLabel.AutoShowSelectFile = False
                Application.DoEvents()
                Info.ListLabel.AutoDestination = LlPrintMode.Normal
                Info.ListLabel.AutoShowPrintOptions = False
                Application.DoEvents()
                hvwPrinter = New quariRa.hvwPrintDialog
                hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
                hvwPrinter.ShowDialog()
            Else
                Application.DoEvents()
                ' In designer mode the template path set above is opened as a list project,
                ' without a file selection.
                Info.ListLabel.AutoProjectType = LlProject.List Or LlProject.FileAlsoNew
                Info.ListLabel.AutoShowSelectFile = False
                Application.DoEvents()
                ' A disposed-object error from the designer is ignored. A ListLabel exception is
                ' shown as an information message instead of ending in the outer Catch.
                Try : Info.ListLabel.Design() : Catch ebo As ObjectDisposedException : Catch lex As ListLabelException
                    MessageBox.Show("Information: " & lex.Message & Chr(13) & Chr(10) & "This information was generated by a List & Label custom exception.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Try
            End If

        Catch ex As Exception
            ' übergibt eine informative Message-Box im Fehlerfall, 
            ' die Programmausführung wird dadurch NICHT unterbrochen
            err.ProgrammName = "frmHkSchnittstelleExoport, in DruckVerarbeitung"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' These are the direction values compared with HKSASendRecieve in SatzartSelect's query.
    ''' </summary>
    Public Enum SendenEmpfangenKz
        Senden = 1
        Empfangen = 2
        Beidseitig = 3
    End Enum

    ''' <summary>
    ''' Set to Senden at load. It is used in the record-type query and passed to clsHKSatzart.
    ''' </summary>
    Private varSendenEmpfangenKz As SendenEmpfangenKz
    ''' <summary>
    ''' A run starts only when funktionen.ClientUpdateIstAlt returns False for the client, server
    ''' and database versions and the template path.
    ''' </summary>
    Private Sub DruckStarten_Click(sender As Object, e As EventArgs) Handles DruckStarten.Click
        If funktionen.ClientUpdateIstAlt(Info.ProgrammVersionClient,
                              Info.ProgrammVersionServer,
                              Info.DBVersion,
                              Info.HvDbPfadTemplate & "\Templates\HeizkostenExport.lst", False) Then Exit Sub
        Call DruckVerarbeitung(False)
    End Sub

    ''' <summary>
    ''' The designer run goes through the same export steps, so it also creates and fills an export
    ''' file before the designer opens.
    ''' </summary>
    Private Sub Designer_Click(sender As Object, e As EventArgs) Handles Designer.Click
        Call DruckVerarbeitung(True)
    End Sub

#End Region

#Region "Druckausgabe"

    ''' <summary>
    ''' Adds one journal row per exported line with the running number, the period as dd.MM.yy,
    ''' zero-padded object and unit numbers, the tenant number, the name, the amount and the posting
    ''' text.
    ''' </summary>
    Private Sub DruckerDatensatz(ByVal decBetrag As Decimal,
                                 ByVal strPoNrText As String,
                                 ByVal strBnName As String)
        Try
            Dim Row As DataRow
            curZeilenNr += 1

            Row = ÜbergabeTabelle.NewRow()
            Row("ID") = curZeilenNr
            Row("VonDatum") = Format(dateExportBeginn, "dd.MM.yy")
            Row("BisDatum") = Format(dateExportEnde, "dd.MM.yy")

            ' Format pads the numbers to fixed widths, for example object 12 to "00012" and unit 3
            ' to "0003", the same widths GetFullObjBeBnNr uses.
            Row("ObjNr") = Format(curObjNr, "00000")
            Row("BeNr") = Format(curBeNr, "0000")
            Row("BnNr") = Format(BnRow("BnBnNr").ToString, "00")
            Row("Name") = strBnName
            Row("Brutto") = decBetrag
            Row("Text") = strPoNrText

            ÜbergabeTabelle.Rows.Add(Row)

        Catch ex As Exception
            ' übergibt eine informative Message-Box im Fehlerfall, 
            ' die Programmausführung wird dadurch NICHT unterbrochen
            err.ProgrammName = "frmHkSchnittstelleExoport, in DruckerDatensatz"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Creates a fresh journal table for each run. The columns are added without a type, so they
    ''' default to String and Brutto holds the amount as text.
    ''' </summary>
    Private Sub BuildTabelle()
        ÜbergabeTabelle = New DataTable("HKExportJournal")
        ÜbergabeTabelle.Columns.Add("ID")
        ÜbergabeTabelle.Columns.Add("VonDatum")
        ÜbergabeTabelle.Columns.Add("BisDatum")
        ÜbergabeTabelle.Columns.Add("ObjNr")
        ÜbergabeTabelle.Columns.Add("BeNr")
        ÜbergabeTabelle.Columns.Add("BnNr")
        ÜbergabeTabelle.Columns.Add("Name")
        ÜbergabeTabelle.Columns.Add("Brutto")
        ÜbergabeTabelle.Columns.Add("Text")
    End Sub

#End Region

#Region "Textformatierung"
    ''' <summary>
    ''' Removes every comma from the amount text, so an amount with two decimals becomes a whole
    ''' number of hundredths: "123,45" becomes "12345". Only commas are removed, so "1.234,50"
    ''' becomes "1.23450". A text shorter than intNachkomma throws in Substring, and the result is
    ''' then an empty string.
    ''' </summary>
    Private Function FormatiereZahl(ByVal txtBetrag As String, ByVal intNachkomma As Integer) As String
        Try

            Dim strNachkommastelle As String = txtBetrag.Substring(txtBetrag.Length - intNachkomma, intNachkomma)
            If InStr(txtBetrag, ",") <> 0 Then
                txtBetrag = Replace(txtBetrag, ",", "")
            End If
            Return txtBetrag


        Catch ex As Exception
            ' übergibt eine informative Message-Box im Fehlerfall, 
            ' die Programmausführung wird dadurch NICHT unterbrochen
            err.ProgrammName = "frmHkSchnittstelleExoport, in FormatiereZahl"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Builds the export file path from the document path, the client number and a folder named
    ''' after the provider shown in the list. The file name joins the record-type description, the
    ''' short date and the time with its colons removed, for example a time of 14:05 gives "1405".
    ''' The folder is created when missing and the file is created empty. Any failure returns False
    ''' and ends the run.
    ''' </summary>
    Private Function SetOutputPath() As Boolean

        Dim strFileName As String = cmbHKSatzart.SelectedItem.ToString & "_" & Now.ToShortDateString & "_" & Replace(Now.ToShortTimeString, ":", "") & ".txt"
        Dim strDestinationPath As String = funktionen.getDokPath() & Info.MandantNummer & "\" & cmbHzLieferanten.SelectedItem.ToString

        If Not IO.Directory.Exists(strDestinationPath) Then
            Try : IO.Directory.CreateDirectory(strDestinationPath) : Catch ex As Exception
                Return False
            End Try
        End If

        If Not IO.Directory.Exists(strDestinationPath) Then Return False

        ' From here on strExportDatei holds this file path instead of the base folder, and every
        ' record of the run is appended to it.
        strExportDatei = strDestinationPath & "\" & strFileName

        ' File.Create truncates an existing file with the same name, so two runs within the same
        ' minute for the same record type end with only the second run's lines.
        Try : IO.File.Create(strExportDatei).Dispose() : Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Each call writes one line followed by a line break, so the file holds one record per
    ''' exported unit, in the order Senden ran.
    ''' </summary>
    Private Sub WriteToExportFile(ByVal strText As String)
        Try
            ' The file is reopened in append mode for every record. The writer uses the system's
            ' ANSI code page, one byte per character, so byte positions match the field lengths.
            Using writer As IO.StreamWriter = New IO.StreamWriter(strExportDatei, True, System.Text.Encoding.Default)
                writer.WriteLine(strText)
                writer.Close()
            End Using

        Catch ex As Exception
            ' übergibt eine informative Message-Box im Fehlerfall, 
            ' die Programmausführung wird dadurch NICHT unterbrochen
            err.ProgrammName = "frmHkSchnittstelleExoport, in WriteToExportFile"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Pads strText to intLaenge characters with the fill character. Called without text, it
    ''' returns the fill character repeated intLaenge times. A text already as long as intLaenge or
    ''' longer comes back unchanged, and cutting is left to FormatiereText.
    ''' </summary>
    Private Function Auffuellen(ByVal intLaenge As Integer,
                                ByVal charAuffuellChar As String,
                                Optional ByVal strText As String = "") As String
        Try
            Dim strReturnText As String = ""
            Dim strAuffuellchars As String = ""

            If strText.Length > 0 Then strReturnText = strText

            ' A missing fill character only produces a warning under a debugger. The padding then
            ' adds nothing and the text keeps its length.
            If charAuffuellChar.Length = 0 And Debugger.IsAttached Then MsgBox("FEHLER: ein Feld hat die Funktion Aueffuellen aufgerufen OHNE dem Parameter Auffuell-Zeichen ! ", MsgBoxStyle.Critical, "FEHLER")

            For n = 1 To intLaenge - strReturnText.Length
                strAuffuellchars &= charAuffuellChar
            Next

            ' A numeric fill character pads on the left, anything else on the right. With length
            ' 6, fill "0" and text "42" the result is "000042"; with fill " " and text "AB" it is
            ' "AB    ".
            If IsNumeric(charAuffuellChar) Then
                strReturnText = strAuffuellchars & strReturnText
            Else
                strReturnText &= strAuffuellchars
            End If

            Return strReturnText
        Catch ex As Exception
            ' übergibt eine informative Message-Box im Fehlerfall, 
            ' die Programmausführung wird dadurch NICHT unterbrochen
            err.ProgrammName = "frmHkSchnittstelleExoport, in Auffuellen"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Turns a field value into its text by format number, then pads it with Auffuellen or cuts it
    ''' to intLaenge. Format numbers not listed keep the text as it is before padding or cutting. On
    ''' any error the result is an empty string, which Senden writes as a piece of length zero.
    ''' </summary>
    Private Function FormatiereText(ByVal intLaenge As Integer,
                                    ByVal charAuffuellChar As String,
                                    ByVal strText As String,
                                    ByVal intZeichenformat As Integer,
                                    Optional ByVal strText2 As String = "",
                                    Optional ByVal bMinuesBetrag As Boolean = False) As String

        Try
            Dim strReturnText As String = strText

            Select Case intZeichenformat
                Case 3   'Betragsumschlüsselung (Plus/Minus-Zeichen)
                    ' The last character is used as an index into the sign list through implicit
                    ' conversion, so "1234" becomes "123" followed by the entry at position 4. An
                    ' empty text or a list that is Nothing throws and yields an empty string.
                    Dim [char] As String = strReturnText.Substring(strReturnText.Length - 1, 1)
                    If bMinuesBetrag Then
                        [char] = lstUmschlusselMinus([char])
                    Else : [char] = lstUmschlusselPlus([char])
                    End If
                    strReturnText = strReturnText.Substring(0, strReturnText.Length - 1)
                    strReturnText &= [char]

                Case 4 'Datum als Jahrmonatstag JJMMTT (MMJJ'ler)

                    If strText.Length = 0 Then strText = VerarbeitungsStart.ToShortDateString
                    ' Produces a two-digit year, then month, then day. The year text is taken from
                    ' position 2 on, so a four-digit year keeps its last two digits. An empty
                    ' value uses VerarbeitungsStart.
                    strReturnText = CDate(strText).Year.ToString.Substring(2) & CDate(strText).Month.ToString("D2") & CDate(strText).Day.ToString("D2")

                Case 5 'Datum als Tag/Monat/Jahr

                    If strText.Length = 0 Then strText = VerarbeitungsStart.ToShortDateString
                    ' The same parts in day, month, two-digit year order.
                    strReturnText = CDate(strText).Day.ToString("D2") & CDate(strText).Month.ToString("D2") & CDate(strText).Year.ToString.Substring(2)

                Case 6 'DatumVonBis

                    If strText.Length = 0 Then strText = VerarbeitungsStart.ToShortDateString
                    ' Both ends fall back to the fixed bounds when empty. The result is twelve
                    ' digits, start then end, each as day, month and two-digit year. A failing
                    ' parse leaves the start text unchanged before padding.
                    If strText2.Length = 0 Then strText2 = VerarbeitungsEnde.ToShortDateString
                    Try

                        strReturnText = CDate(strText).Day.ToString("D2") & CDate(strText).Month.ToString("D2") & CDate(strText).Year.ToString.Substring(2) & CDate(strText2).Day.ToString("D2") & CDate(strText2).Month.ToString("D2") & CDate(strText2).Year.ToString.Substring(2)
                    Catch
                    End Try

                Case 7 'Jahr
                    ' Uses the year of VerarbeitungsStart. D2 has no effect on a four-digit year,
                    ' which is cut below if the field is shorter, keeping its leading digits.
                    strReturnText = VerarbeitungsStart.Year.ToString("D2")

                Case 2 'Betrag ohne Komma (bei 2 Nachkommastellen)
                    ' Single-character texts skip FormatiereZahl, which needs at least two
                    ' characters for its Substring.
                    If strText.Length > 1 Then
                        strReturnText = FormatiereZahl(strText, 2)
                    Else : strReturnText = strText
                    End If

            End Select

            ' A shorter result is padded through Auffuellen, so the fill direction follows the
            ' same numeric rule there.
            If intLaenge > strReturnText.Length Then
                If charAuffuellChar.Length = 0 And Debugger.IsAttached Then MsgBox("FEHLER: ein Feld hat die Funktion Aueffuellen aufgerufen OHNE dem Parameter Auffuell-Zeichen ! ", MsgBoxStyle.Critical, "FEHLER")
                strReturnText = Auffuellen(intLaenge, charAuffuellChar, strReturnText)
            ElseIf strReturnText.Length > intLaenge Then
                strReturnText = strReturnText.Substring(0, intLaenge)
            End If

            Return strReturnText

        Catch ex As Exception
            ' übergibt eine informative Message-Box im Fehlerfall, 
            ' die Programmausführung wird dadurch NICHT unterbrochen
            err.ProgrammName = "frmHkSchnittstelleExoport, in FormatiereText"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function


#End Region

    ''' <summary>
    ''' Stores the chosen folder, ending in a backslash, as the new export base folder in setting
    ''' 403 and shows it. If no folder was ever chosen, SelectedPath stays empty and the handler
    ''' ends.
    ''' </summary>
    Private Sub cmdFileDialog_Click(sender As Object, e As EventArgs) Handles cmdFileDialog.Click
        FolderBrowserDialog.ShowDialog()
        If FolderBrowserDialog.SelectedPath = "" Then Exit Sub
        strExportDatei = FolderBrowserDialog.SelectedPath
        If Not strExportDatei.EndsWith("\") Then strExportDatei &= "\"
        lblBasisverzeichnis.Text = strExportDatei

        AeData = AeCon.abfrageAusführen("SELECT * FROM AllgEinstellungen WHERE AllgEinstNr = 403")

        ' Row 0 is expected to exist. AeSelect ensures this at load by creating the setting when
        ' it is missing.
        AeData.Rows(0)("AllgEinstWert") = strExportDatei
        BindingContext(AeData).EndCurrentEdit()
        AeCon.update()
    End Sub
End Class
