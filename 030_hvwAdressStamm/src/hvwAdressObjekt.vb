''' <summary>
''' Die Klasse hvwAdresseObject stellt alle benötigten Funktionen für das Holen der Adressdaten zur jeweiligen Adressnummer zur Verfügung.
''' </summary>
Public Class hvwAdressObjekt

    ''' <summary>
    ''' Numeric values are fixed and not contiguous: 0 to 4 are listed kinds and NichtAngegeben is
    ''' 99. RefreshDataTable passes StammKz, which is of this type, unchanged to EditStammDaten.
    ''' </summary>
    Public Enum StammArt
        BN = 0
        Deb = 1
        Kred = 2
        HE = 3
        SubBn = 4
        NichtAngegeben = 99
    End Enum

    ''' <summary>
    ''' Data-access helper that every load and write path replaces with a fresh instance built from
    ''' Info. SetAdressTable, AddEditAdress, EditAnschriftBeBn and RefreshDataTable each create
    ''' their own, so the field holds only the most recently created one.
    ''' </summary>
    Private GetAdressTable As hvwErzeugeArdessData
    ''' <summary>
    ''' Cache of all addresses that getAdressRow and every formatting method searches by AdrNummer.
    ''' It is filled by SetAdressTable when AdressNr is below 0, or explicitly in getAdressRow when
    ''' AdressNr is 0 or more.
    ''' </summary>
    Private AdressData As DataTable
    ''' <summary>
    ''' Cached table for CreateAuswTable; once filled it is returned again without reloading.
    ''' </summary>
    Private AuswAdrData As DataTable
    ''' <summary>
    ''' Table for the single number in AdressNr, filled only when SetAdressTable runs with AdressNr
    ''' of 0 or more.
    ''' </summary>
    Private AdrNrData As DataTable
    Private Info As New hvwZwInfo.hvwZwInfo
    ''' <summary>
    ''' Input list for AddEditAdress. It is assigned only by the constructor that takes a list, so
    ''' other constructors leave it Nothing.
    ''' </summary>
    Private lstNeueAdr As List(Of String)
    ''' <summary>
    ''' A value of -1 selects loading of the whole table, and 0 or more selects loading of a single
    ''' number. The parameterless constructor leaves the Integer default 0, which therefore counts
    ''' as a single-number request.
    ''' </summary>
    Private AdressNr As Integer

    ''' <summary>
    ''' Address number handed to EditBnStammDaten or EditStammDaten by RefreshDataTable.
    ''' </summary>
    Public globalAdrNr As Integer
    ''' <summary>
    ''' RefreshDataTable uses this together with bDelete to choose the branch that only edits the
    ''' shipping address, and also passes it to all three edit calls.
    ''' </summary>
    Public bVersanAdr As Boolean = False
    Public bNeuAnlage As Boolean = False
    Public bDelete As Boolean = False
    ''' <summary>
    ''' VersObjNr, VersBeNr and VersBnNr must all be above 0, together with bWechselAufVorhandene,
    ''' for RefreshDataTable to take its first branch.
    ''' </summary>
    Public VersObjNr As Integer
    Public VersBeNr As Integer
    Public VersBnNr As Integer
    Public bBearbeiten As Boolean = False
    ''' <summary>
    ''' Set to True only by the constructor taking just Info. While it is False, every getAdressRow
    ''' call reloads the tables before searching.
    ''' </summary>
    Private bTableIsSet As Boolean = False
    Public bWechselAufVorhandene As Boolean = False
    ''' <summary>
    ''' A value of -1 is passed to EditStammDaten when callers never set it.
    ''' </summary>
    Public versAdrNr As Integer = -1
    ''' <summary>
    ''' Setting this to True forces the next getAdressRow call to reload. getAdressRow then resets
    ''' it to False, so it applies to one lookup only.
    ''' </summary>
    Public renewConnection As Boolean = False
    Public StammKz As StammArt
    Private Excel As String

    Public Sub New()
        'Class with no input parameters
    End Sub

    ''' <summary>
    ''' AdressNr is set to -1 here, so SetAdressTable loads the full address table right away and
    ''' later lookups can run without a reload.
    ''' </summary>
    Public Sub New(nf As hvwZwInfo.hvwZwInfo)

        If IsNothing(nf) Then

            Me.Finalize()

        End If

        Info = nf
        AdressNr = -1
        Call SetAdressTable()
        bTableIsSet = True

    End Sub

    ''' <summary>
    ''' Only stores the list for AddEditAdress and loads nothing. The first getAdressRow call loads
    ''' the data because bTableIsSet is still False.
    ''' </summary>
    Public Sub New(nf As hvwZwInfo.hvwZwInfo, mListAdresse As List(Of String))

        If IsNothing(nf) Then

            Me.Finalize()

        End If

        Info = nf
        lstNeueAdr = mListAdresse
        AdressNr = -1
    End Sub

    ''' <summary>
    ''' Records a single address number and loads nothing yet. Because AdressNr is 0 or more, later
    ''' SetAdressTable calls build AdrNrData, and getAdressRow builds AdressData separately.
    ''' </summary>
    Public Sub New(nf As hvwZwInfo.hvwZwInfo, mAdrNr As Integer)

        If IsNothing(nf) Then

            'Kein eingabeobjekt

            Me.Finalize()

        End If
        Info = nf
        AdressNr = mAdrNr

    End Sub

    ''' <summary>
    ''' Builds a new data helper and fills exactly one of the three tables. bAuswHilfe takes
    ''' precedence, and otherwise the sign of AdressNr chooses between the full table and the
    ''' single-number table. With closeDBs set, the previous helper's databases are closed before
    ''' the reference to it is replaced.
    ''' </summary>
    Private Sub SetAdressTable(Optional bAuswHilfe As Boolean = False, Optional closeDBs As Boolean = False)

        If closeDBs = True Then
            If Not IsNothing(GetAdressTable) Then
#Disable Warning
                GetAdressTable.DatenbankenSchliessen()
#Enable Warning
            End If
        End If
        GetAdressTable = New hvwErzeugeArdessData(Info)

        If bAuswHilfe = False Then
            If AdressNr < 0 Then
                'create all Data
                AdressData = GetAdressTable.ErzeugeTable()

            Else
                'create Datarow for given AdrNummer
                AdrNrData = GetAdressTable.ErzeugeAdrNrTable(AdressNr)

            End If
        Else
            'Spezial erzeugung für 
            AuswAdrData = GetAdressTable.ErzeugeAuswTable()
        End If

    End Sub

    ''' <summary>
    ''' Loads lazily. The first call builds AuswAdrData and later calls return that same cached
    ''' table, even if the underlying data has changed since.
    ''' </summary>
    Public Function CreateAuswTable() As DataTable

        If IsNothing(AuswAdrData) Then

            Call SetAdressTable(True)

        End If

        Return AuswAdrData

    End Function

    ''' <summary>
    ''' With bSingleNr it reloads on every call and returns AdrNrData, which is filled only when
    ''' AdressNr is 0 or more. Without it, the full table is loaded once and then served from the
    ''' cache.
    ''' </summary>
    Public Function ReturnAdressTable(Optional bSingleNr As Boolean = False) As DataTable

        If IsNothing(AdressData) And bSingleNr = False Then

            Call SetAdressTable()

        ElseIf bSingleNr = True Then
            Call SetAdressTable()
            Return AdrNrData
        End If

        Return AdressData

    End Function

    ''' <summary>
    ''' Shared lookup that every formatting method uses. It reloads when no table exists, when
    ''' bTableIsSet is False, or when renewConnection is set. After a miss it retries once with
    ''' freshly opened databases and returns Nothing if the number is still absent.
    ''' </summary>
    Public Function getAdressRow(AdrNr As Integer) As DataRow

        ' Or does not short-circuit, so all three conditions are always evaluated. Any one of them
        ' being true causes a reload.
        If AdressData Is Nothing Or bTableIsSet = False Or renewConnection = True Then
            Call SetAdressTable()
            ' When AdressNr is 0 or more, SetAdressTable builds only the single-number table, so
            ' the full table needed for the search below has to be built explicitly here.
            If AdressNr >= 0 Then AdressData = GetAdressTable.ErzeugeTable()
        End If
        renewConnection = False
        'Suchen aus Table
        Dim Adresszeile As DataRow()
        ' The filter is built as text, for example AdrNr 17 gives "AdrNummer = 17". At most the
        ' first matching row is used.
        Adresszeile = AdressData.Select("AdrNummer = " & AdrNr)
        If Adresszeile.Length > 0 Then
            getAdressRow = Adresszeile(0)
        Else
            ' After a miss the method pauses 250 ms, closes and reopens the databases through
            ' SetAdressTable(False, True), reloads the full table and searches exactly once more.
            Threading.Thread.Sleep(250)
            Call SetAdressTable(False, True)
            If AdressNr >= 0 Then AdressData = GetAdressTable.ErzeugeTable()
            Adresszeile = AdressData.Select("AdrNummer = " & AdrNr)
            If Adresszeile.Length = 0 Then
                getAdressRow = Nothing
                Exit Function
            End If
            getAdressRow = Adresszeile(0)
        End If


    End Function

    ''' <summary>
    ''' Returns False without touching the database if edit mode is requested while AdrNr keeps its
    ''' default of -1. Otherwise it returns True once NeueAdresse or EditiereAdresse has been
    ''' called; that result is not taken from those calls.
    ''' </summary>
    Public Function AddEditAdress(bEditMode As Boolean, Optional AdrNr As Integer = -1) As Boolean
        'Neue Adresse anlegen

        If bEditMode = True And AdrNr = -1 Then
            'Fehleingabe, die Adresse zum bearb. muss angegeben werden
            AddEditAdress = False
            Exit Function
        End If

        GetAdressTable = New hvwErzeugeArdessData(Info)
        If bEditMode = False Then
            GetAdressTable.NeueAdresse(lstNeueAdr)
        Else
            GetAdressTable.EditiereAdresse(lstNeueAdr, AdrNr)
        End If
        AddEditAdress = True

    End Function

    ''' <summary>
    ''' Bearbeiten von Anschriften für Betriebsobjekte/ Bandteile - Droplist
    ''' </summary>
    Public Function EditAnschriftBeBn(AdrNr As Integer, FieldValues As String)
        ' Passes AdrNr and the FieldValues string straight through, using a freshly created
        ' helper.
        GetAdressTable = New hvwErzeugeArdessData(Info)
        GetAdressTable.EditiereAnschriftBeBn(AdrNr, FieldValues)
    End Function

    ''' <summary>
    ''' Gibt die Höchsetnummer einer Adresse aus ADR zurück.
    ''' </summary>
    Public Function getMaxAdrNr() As Integer

        ' Reloads on every call, so the maximum reflects the data at the moment of the call rather
        ' than the cache.
        Call SetAdressTable()

        'Suchen aus Table
        Dim maxAdrNr As Object
        ' Takes the maximum over all rows except number 999999. For example, numbers 5, 12 and
        ' 999999 give 12.
        maxAdrNr = AdressData.Compute("MAX(ADRNummer)", "ADRNummer <> 999999")

        getMaxAdrNr = CInt(maxAdrNr)

    End Function

    Public Function getAdrNr() As Integer
        getAdrNr = AdressNr
    End Function

    ''' <summary>
    ''' Reloads the tables first, then writes master data through a new helper. The branches are
    ''' checked in order, so the first one that matches wins.
    ''' </summary>
    Public Sub RefreshDataTable()

        Call SetAdressTable()

        'Stammdaten aktualisieren
        GetAdressTable = New hvwErzeugeArdessData(Info)
        ' A switch to an existing address wins over everything else, but only when all three Vers
        ' numbers are positive. If, say, VersBnNr is 0, the code falls through to the next checks.
        If bWechselAufVorhandene = True And VersObjNr > 0 And VersBeNr > 0 And VersBnNr > 0 Then
            GetAdressTable.EditBnStammDatenEinzeln(VersObjNr, VersBeNr, VersBnNr, bVersanAdr, globalAdrNr)
        ElseIf bDelete = True And bVersanAdr = True Then 'versanadresse nur löschen
            GetAdressTable.EditVersandAdr(VersObjNr, VersBeNr, VersBnNr, bVersanAdr, bDelete)
        Else
            GetAdressTable.EditStammDaten(globalAdrNr, bVersanAdr, bNeuAnlage, bBearbeiten, StammKz, versAdrNr)
        End If

    End Sub

    ''' <summary>
    ''' Joins AdrName, AdrName2 and AdrName3 after removing trailing spaces. Empty extra names are
    ''' skipped, and the separator is a line break or ", " depending on NewLine. For example,
    ''' "Muster GmbH" and "Abteilung Bau" with NewLine False give "Muster GmbH, Abteilung Bau".
    ''' </summary>
    Public Function getAdressName(AdrNr As Integer, Optional NewLine As Boolean = True, Optional bShortName As Boolean = False) As String

        getAdressName = ""

        'Suchen aus Table
        Dim Adresszeile As DataRow
        Adresszeile = Me.getAdressRow(AdrNr)

        If IsNothing(Adresszeile) Then
            ' A missing row yields an error text rather than an empty string or an exception, so
            ' callers receive it as if it were a name. The same pattern appears in every method
            ' below.
            Return "Fehler in den StammDaten - AdressNummer " & AdrNr & vbNewLine & " konnte nicht gefunden werden."
        End If

        With Adresszeile

            If IsDBNull(.Item("AdrName")) = False Then
                getAdressName = getAdressName & RTrim(.Item("AdrName"))
                ' The short form ends after the first name and never includes AdrName2 or
                ' AdrName3. If AdrName is null, the short form is empty.
                If bShortName Then Return getAdressName
            Else
                If bShortName Then Return String.Empty
            End If

            If IsDBNull(.Item("AdrName2")) = False Then
                If RTrim(.Item("AdrName2")).Length > 0 Then
                    getAdressName += IIf(NewLine, vbNewLine, ", ") & RTrim(.Item("AdrName2"))
                End If
            End If
            If IsDBNull(.Item("AdrName3")) = False Then
                If RTrim(.Item("AdrName3")).Length > 0 Then
                    getAdressName += IIf(NewLine, vbNewLine, ", ") & RTrim(.Item("AdrName3"))
                End If
            End If

        End With

    End Function

    ''' <summary>
    ''' A caller that already has the row can pass it as dtAdressRow and so skip the lookup by
    ''' AdrNr. Each non-empty field becomes one labelled line ending in a line break, so a non-empty
    ''' result always ends with vbNewLine.
    ''' </summary>
    Public Function getKontaktInfos(AdrNr As Integer, Optional dtAdressRow As DataRow = Nothing, Optional bMitTelefonNr As Boolean = True) As String

        Dim Adresszeile As DataRow

        getKontaktInfos = ""

        If IsNothing(dtAdressRow) Then

            'Suchen aus Table
            Adresszeile = Me.getAdressRow(AdrNr)

        Else
            Adresszeile = dtAdressRow
        End If


        If IsNothing(Adresszeile) Then
            Return "Fehler in den StammDaten - AdressNummer " & AdrNr & vbNewLine & " konnte nicht gefunden werden."
        End If

        With Adresszeile
            ' And does not short-circuit, so the column is read even when bMitTelefonNr is False.
            ' The flag only suppresses the Telefon line and has no effect on the Mobil number.
            If IsDBNull(.Item("AdrTelefonNr")) = False And bMitTelefonNr = True Then
                If Len(RTrim(.Item("AdrTelefonNr"))) > 0 Then
                    getKontaktInfos = getKontaktInfos & "Telefon: " & RTrim(.Item("AdrTelefonNr")) & vbNewLine
                End If
            End If
            If IsDBNull(.Item("AdrMobilNr")) = False Then
                If Len(RTrim(.Item("AdrMobilNr"))) > 0 Then
                    getKontaktInfos = getKontaktInfos & "Mobil: " & RTrim(.Item("AdrMobilNr")) & vbNewLine
                End If
            End If
            If IsDBNull(.Item("AdrFaxNr")) = False Then
                If Len(RTrim(.Item("AdrFaxNr"))) > 0 Then
                    getKontaktInfos = getKontaktInfos & "Fax: " & RTrim(.Item("AdrFaxNr")) & vbNewLine
                End If
            End If
            If IsDBNull(.Item("AdrEmail")) = False Then
                If Len(RTrim(.Item("AdrEmail"))) > 0 Then
                    getKontaktInfos = getKontaktInfos & "E-Mail: " & RTrim(.Item("AdrEmail")) & vbNewLine
                End If
            End If
            If IsDBNull(.Item("AdrHomepage")) = False Then
                If Len(RTrim(.Item("AdrHomepage"))) > 0 Then
                    getKontaktInfos = getKontaktInfos & "Homepage: " & RTrim(.Item("AdrHomepage")) & vbNewLine
                End If
            End If
        End With

    End Function

    ''' <summary>
    ''' Returns the e-mail address without trailing spaces, or an empty string when the value is
    ''' null or blank.
    ''' </summary>
    Public Function getKontaktEmail(AdrNr As Integer) As String

        getKontaktEmail = ""

        'Suchen aus Table
        Dim Adresszeile As DataRow
        Adresszeile = Me.getAdressRow(AdrNr)

        If IsNothing(Adresszeile) Then
            Return "Fehler in den StammDaten - AdressNummer " & AdrNr & vbNewLine & " konnte nicht gefunden werden."
        End If

        With Adresszeile
            If IsDBNull(.Item("AdrEmail")) = False Then
                If Len(RTrim(.Item("AdrEmail"))) > 0 Then
                    getKontaktEmail = getKontaktEmail & RTrim(.Item("AdrEmail"))
                End If
            End If
        End With

    End Function

    ''' <summary>
    ''' Returns only the AdrTelefonNr column, unlabelled and without trailing spaces. A null or
    ''' blank value yields an empty string.
    ''' </summary>
    Public Function getKontaktTelefon(AdrNr As Integer) As String

        getKontaktTelefon = ""

        'Suchen aus Table
        Dim Adresszeile As DataRow
        Adresszeile = Me.getAdressRow(AdrNr)

        If IsNothing(Adresszeile) Then
            Return "Fehler in den StammDaten - AdressNummer " & AdrNr & vbNewLine & " konnte nicht gefunden werden."
        End If

        With Adresszeile
            If IsDBNull(.Item("AdrTelefonNr")) = False Then
                If Len(RTrim(.Item("AdrTelefonNr"))) > 0 Then
                    getKontaktTelefon = getKontaktTelefon & RTrim(.Item("AdrTelefonNr"))
                End If
            End If
        End With

    End Function

    ''' <summary>
    ''' Produces two lines: street with block, stair, floor and door, then Nation-PLZ Ort. For
    ''' example, "Hauptstraße 5", nation "A", PLZ "1010" and Ort "Wien" give "Hauptstraße 5" + line
    ''' break + "A-1010 Wien".
    ''' </summary>
    Public Function getAnschriftMehrzeilig(AdrNr As Integer) As String

        getAnschriftMehrzeilig = ""

        'Suchen aus Table
        Dim Adresszeile As DataRow
        Adresszeile = Me.getAdressRow(AdrNr)

        If IsNothing(Adresszeile) Then
            Return "Fehler in den StammDaten - AdressNummer " & AdrNr & vbNewLine & " konnte nicht gefunden werden."
        End If

        With Adresszeile
            If IsDBNull(.Item("AdrStrasse")) = False Then
                getAnschriftMehrzeilig = getAnschriftMehrzeilig & RTrim(.Item("AdrStrasse"))
            End If
            If IsDBNull(.Item("AdrBlock")) = False Then
                If Len(RTrim(.Item("AdrBlock"))) > 0 Then
                    ' A slash is added only when the text so far ends in a digit. For example,
                    ' street "Hauptstraße 5" with block "A" gives "Hauptstraße 5 / A /". Each
                    ' later part then follows the trailing "/", so stair "2" and door "3" give
                    ' "Hauptstraße 5 / A / 2 / Tür: 3". The check reads the last character and is
                    ' skipped while the text is still empty.
                    If getAnschriftMehrzeilig.Length > 0 AndAlso IsNumeric(RTrim(getAnschriftMehrzeilig).Substring(getAnschriftMehrzeilig.Length - 1)) = True Then 'Schau ob die Anschrift mit einer Zahl endet, wenn ja füge "/" an
                        getAnschriftMehrzeilig = getAnschriftMehrzeilig & " /"
                    End If
                    getAnschriftMehrzeilig = getAnschriftMehrzeilig & " " & RTrim(.Item("AdrBlock")) & " /"
                End If
            End If
            If IsDBNull(.Item("AdrStiege")) = False Then
                If Len(RTrim(.Item("AdrStiege"))) > 0 Then
                    If getAnschriftMehrzeilig.Length > 0 AndAlso IsNumeric(RTrim(getAnschriftMehrzeilig).Substring(getAnschriftMehrzeilig.Length - 1)) = True Then 'Schau ob die Anschrift mit einer Zahl endet, wenn ja füge "/" an
                        getAnschriftMehrzeilig = getAnschriftMehrzeilig & " /"
                    End If
                    getAnschriftMehrzeilig = getAnschriftMehrzeilig & " " & RTrim(.Item("AdrStiege")) & " /"
                End If
            End If
            If IsDBNull(.Item("AdrStock")) = False Then
                If Len(RTrim(.Item("AdrStock"))) > 0 Then
                    If getAnschriftMehrzeilig.Length > 0 AndAlso IsNumeric(RTrim(getAnschriftMehrzeilig).Substring(getAnschriftMehrzeilig.Length - 1)) = True Then 'Schau ob die Anschrift mit einer Zahl endet, wenn ja füge "/" an
                        getAnschriftMehrzeilig = getAnschriftMehrzeilig & " /"
                    End If
                    getAnschriftMehrzeilig = getAnschriftMehrzeilig & " " & RTrim(.Item("AdrStock")) & " /"
                End If
            End If
            If IsDBNull(.Item("AdrTuerNr")) = False Then
                If Len(RTrim(.Item("AdrTuerNr"))) > 0 Then
                    If getAnschriftMehrzeilig.Length > 0 AndAlso IsNumeric(RTrim(getAnschriftMehrzeilig).Substring(getAnschriftMehrzeilig.Length - 1)) = True Then 'Schau ob die Anschrift mit einer Zahl endet, wenn ja füge "/" an
                        getAnschriftMehrzeilig = getAnschriftMehrzeilig & " /"
                    End If
                    getAnschriftMehrzeilig = getAnschriftMehrzeilig & " Tür: " & RTrim(.Item("AdrTuerNr"))
                End If
            End If
            ' The line break is always added, so an address without a street still starts with an
            ' empty first line.
            getAnschriftMehrzeilig = getAnschriftMehrzeilig & vbNewLine
            If IsDBNull(.Item("AdrNation")) = False Then
                If Len(RTrim(.Item("AdrNation"))) > 0 Then
                    ' The hyphen is added only together with a nation, which gives "A-1010";
                    ' without a nation the line starts directly with the PLZ.
                    getAnschriftMehrzeilig = getAnschriftMehrzeilig & RTrim(.Item("AdrNation")) & "-"
                End If
            End If
            If IsDBNull(.Item("AdrPLZ")) = False Then
                If Len(RTrim(.Item("AdrPLZ"))) > 0 Then
                    getAnschriftMehrzeilig = getAnschriftMehrzeilig & RTrim(.Item("AdrPLZ"))
                End If
            End If
            If IsDBNull(.Item("AdrOrt")) = False Then
                If Len(RTrim(.Item("AdrOrt"))) > 0 Then
                    getAnschriftMehrzeilig = getAnschriftMehrzeilig & " " & RTrim(.Item("AdrOrt"))
                End If
            End If

        End With

    End Function

    ''' <summary>
    ''' Returns the PLZ without trailing spaces, or an empty string when it is null or blank.
    ''' </summary>
    Public Function getAnschriftPLZ(AdrNr As Integer) As String

        getAnschriftPLZ = ""

        'Suchen aus Table
        Dim Adresszeile As DataRow
        Adresszeile = Me.getAdressRow(AdrNr)

        If IsNothing(Adresszeile) Then
            Return "Fehler in den StammDaten - AdressNummer " & AdrNr & vbNewLine & " konnte nicht gefunden werden."
        End If

        With Adresszeile
            If IsDBNull(.Item("AdrPLZ")) = False Then
                If Len(RTrim(.Item("AdrPLZ"))) > 0 Then
                    getAnschriftPLZ = getAnschriftPLZ & RTrim(.Item("AdrPLZ"))
                End If
            End If
        End With

    End Function

    ''' <summary>
    ''' The result carries a leading space, for example " Wien", because it reuses the piece that
    ''' follows the PLZ in the full address.
    ''' </summary>
    Public Function getAnschriftOrt(AdrNr As Integer) As String

        getAnschriftOrt = ""

        'Suchen aus Table
        Dim Adresszeile As DataRow
        Adresszeile = Me.getAdressRow(AdrNr)

        If IsNothing(Adresszeile) Then
            Return "Fehler in den StammDaten - AdressNummer " & AdrNr & vbNewLine & " konnte nicht gefunden werden."
        End If

        With Adresszeile
            If IsDBNull(.Item("AdrOrt")) = False Then
                If Len(RTrim(.Item("AdrOrt"))) > 0 Then
                    getAnschriftOrt = getAnschriftOrt & " " & RTrim(.Item("AdrOrt"))
                End If
            End If
        End With

    End Function

    ''' <summary>
    ''' Produces the same text as the first line of getAnschriftMehrzeilig, using the same slash
    ''' rules but without a trailing line break.
    ''' </summary>
    Public Function getAnschriftOhnePlzOrt(AdrNr As Integer) As String

        getAnschriftOhnePlzOrt = ""

        'Suchen aus Table
        Dim Adresszeile As DataRow
        Adresszeile = Me.getAdressRow(AdrNr)

        If IsNothing(Adresszeile) Then
            Return "Fehler in den StammDaten - AdressNummer " & AdrNr & vbNewLine & " konnte nicht gefunden werden."
        End If

        With Adresszeile
            If IsDBNull(.Item("AdrStrasse")) = False Then
                getAnschriftOhnePlzOrt = getAnschriftOhnePlzOrt & RTrim(.Item("AdrStrasse"))
            End If
            If IsDBNull(.Item("AdrBlock")) = False Then
                If Len(RTrim(.Item("AdrBlock"))) > 0 Then
                    If getAnschriftOhnePlzOrt.Length > 0 AndAlso IsNumeric(RTrim(getAnschriftOhnePlzOrt).Substring(getAnschriftOhnePlzOrt.Length - 1)) = True Then 'Schau ob die Anschrift mit einer Zahl endet, wenn ja füge "/" an
                        getAnschriftOhnePlzOrt = getAnschriftOhnePlzOrt & " /"
                    End If
                    getAnschriftOhnePlzOrt = getAnschriftOhnePlzOrt & " " & RTrim(.Item("AdrBlock")) & " /"
                End If
            End If
            If IsDBNull(.Item("AdrStiege")) = False Then
                If Len(RTrim(.Item("AdrStiege"))) > 0 Then
                    If getAnschriftOhnePlzOrt.Length > 0 AndAlso IsNumeric(RTrim(getAnschriftOhnePlzOrt).Substring(getAnschriftOhnePlzOrt.Length - 1)) = True Then 'Schau ob die Anschrift mit einer Zahl endet, wenn ja füge "/" an
                        getAnschriftOhnePlzOrt = getAnschriftOhnePlzOrt & " /"
                    End If
                    getAnschriftOhnePlzOrt = getAnschriftOhnePlzOrt & " " & RTrim(.Item("AdrStiege")) & " /"
                End If
            End If
            If IsDBNull(.Item("AdrStock")) = False Then
                If Len(RTrim(.Item("AdrStock"))) > 0 Then
                    If getAnschriftOhnePlzOrt.Length > 0 AndAlso IsNumeric(RTrim(getAnschriftOhnePlzOrt).Substring(getAnschriftOhnePlzOrt.Length - 1)) = True Then 'Schau ob die Anschrift mit einer Zahl endet, wenn ja füge "/" an
                        getAnschriftOhnePlzOrt = getAnschriftOhnePlzOrt & " /"
                    End If
                    getAnschriftOhnePlzOrt = getAnschriftOhnePlzOrt & " " & RTrim(.Item("AdrStock")) & " /"
                End If
            End If
            If IsDBNull(.Item("AdrTuerNr")) = False Then
                If Len(RTrim(.Item("AdrTuerNr"))) > 0 Then
                    If getAnschriftOhnePlzOrt.Length > 0 AndAlso IsNumeric(RTrim(getAnschriftOhnePlzOrt).Substring(getAnschriftOhnePlzOrt.Length - 1)) = True Then 'Schau ob die Anschrift mit einer Zahl endet, wenn ja füge "/" an
                        getAnschriftOhnePlzOrt = getAnschriftOhnePlzOrt & " /"
                    End If
                    getAnschriftOhnePlzOrt = getAnschriftOhnePlzOrt & " Tür: " & RTrim(.Item("AdrTuerNr"))
                End If
            End If
        End With

    End Function

    ''' <summary>
    ''' Unlike the other getters, this one removes spaces from both ends.
    ''' </summary>
    Public Function getAnschriftNation(AdrNr As Integer) As String

        getAnschriftNation = ""

        'Suchen aus Table
        Dim Adresszeile As DataRow
        Adresszeile = Me.getAdressRow(AdrNr)

        If IsNothing(Adresszeile) Then
            Return "Fehler in den StammDaten - AdressNummer " & AdrNr & vbNewLine & " konnte nicht gefunden werden."
        End If

        With Adresszeile
            If IsDBNull(.Item("ADRNation")) = False Then
                getAnschriftNation = Trim(.Item("ADRNation"))
            Else
                getAnschriftNation = String.Empty
            End If

        End With

    End Function

    ''' <summary>
    ''' Writes street, nation, PLZ and Ort, each on its own line, with "DBNULL" for null so that a
    ''' null value differs from an empty one. Values are trimmed on both sides, and the result is
    ''' presumably meant for text comparison of two addresses.
    ''' </summary>
    Public Function getAnschriftVergleich(AdrNr As Integer, Optional bKeinBlockStiegeStockTuerNr As Boolean = False) As String

        getAnschriftVergleich = ""

        'Suchen aus Table
        Dim Adresszeile As DataRow
        Adresszeile = Me.getAdressRow(AdrNr)

        If IsNothing(Adresszeile) Then
            Return "Fehler in den StammDaten - AdressNummer " & AdrNr & vbNewLine & " konnte nicht gefunden werden."
        End If

        With Adresszeile
            If IsDBNull(.Item("AdrStrasse")) = False Then
                getAnschriftVergleich = getAnschriftVergleich & Trim(.Item("AdrStrasse")) & vbNewLine
            Else
                getAnschriftVergleich = getAnschriftVergleich & "DBNULL" & vbNewLine

            End If
            If IsDBNull(.Item("AdrNation")) = False Then
                getAnschriftVergleich = getAnschriftVergleich & Trim(.Item("AdrNation")) & vbNewLine
            Else
                getAnschriftVergleich = getAnschriftVergleich & "DBNULL" & vbNewLine

            End If
            If IsDBNull(.Item("AdrPLZ")) = False Then
                getAnschriftVergleich = getAnschriftVergleich & Trim(.Item("AdrPLZ")) & vbNewLine
            Else
                getAnschriftVergleich = getAnschriftVergleich & "DBNULL" & vbNewLine

            End If
            If IsDBNull(.Item("AdrOrt")) = False Then
                getAnschriftVergleich = getAnschriftVergleich & Trim(.Item("AdrOrt")) & vbNewLine
            Else
                getAnschriftVergleich = getAnschriftVergleich & "DBNULL" & vbNewLine
            End If

            'Wenn Property TRUE, keinen LB-Tab, keinen Block, keine Stiege etc. berücksichtigen, sondern einfach eine Leerzeile ausgeben.
            If bKeinBlockStiegeStockTuerNr = True Then
                getAnschriftVergleich = getAnschriftVergleich & vbNewLine
                getAnschriftVergleich = getAnschriftVergleich & vbNewLine
                getAnschriftVergleich = getAnschriftVergleich & vbNewLine
                getAnschriftVergleich = getAnschriftVergleich & vbNewLine
                Exit Function
            End If

            If IsDBNull(.Item("AdrBlock")) = False Then
                getAnschriftVergleich = getAnschriftVergleich & Trim(.Item("AdrBlock")) & vbNewLine
            Else
                getAnschriftVergleich = getAnschriftVergleich & "DBNULL" & vbNewLine
            End If
            If IsDBNull(.Item("AdrStiege")) = False Then
                getAnschriftVergleich = getAnschriftVergleich & Trim(.Item("AdrStiege")) & vbNewLine
            Else
                getAnschriftVergleich = getAnschriftVergleich & "DBNULL" & vbNewLine
            End If
            If IsDBNull(.Item("AdrStock")) = False Then
                getAnschriftVergleich = getAnschriftVergleich & Trim(.Item("AdrStock")) & vbNewLine
            Else
                getAnschriftVergleich = getAnschriftVergleich & "DBNULL" & vbNewLine
            End If
            If IsDBNull(.Item("AdrTuerNr")) = False Then
                getAnschriftVergleich = getAnschriftVergleich & Trim(.Item("AdrTuerNr")) & vbNewLine
            Else
                getAnschriftVergleich = getAnschriftVergleich & "DBNULL" & vbNewLine
            End If

        End With
    End Function

    ''' <summary>
    ''' Uses the same street line as getAnschriftMehrzeilig, but ", " replaces the line break. For
    ''' example, this gives "Hauptstraße 5, A-1010 Wien".
    ''' </summary>
    Public Function getAnschriftEinzeilig(AdrNr As Integer) As String

        getAnschriftEinzeilig = ""

        'Suchen aus Table
        Dim Adresszeile As DataRow
        Adresszeile = Me.getAdressRow(AdrNr)

        If IsNothing(Adresszeile) Then
            Return "Fehler in den StammDaten - AdressNummer " & AdrNr & vbNewLine & " konnte nicht gefunden werden."
        End If

        With Adresszeile
            If IsDBNull(.Item("AdrStrasse")) = False Then
                getAnschriftEinzeilig = getAnschriftEinzeilig & RTrim(.Item("AdrStrasse"))
            End If
            If IsDBNull(.Item("AdrBlock")) = False Then
                If Len(RTrim(.Item("AdrBlock"))) > 0 Then
                    If getAnschriftEinzeilig.Length > 0 AndAlso IsNumeric(RTrim(getAnschriftEinzeilig).Substring(getAnschriftEinzeilig.Length - 1)) = True Then 'Schau ob die Anschrift mit einer Zahl endet, wenn ja füge "/" an
                        getAnschriftEinzeilig = getAnschriftEinzeilig & " /"
                    End If
                    getAnschriftEinzeilig = getAnschriftEinzeilig & " " & RTrim(.Item("AdrBlock")) & " /"
                End If
            End If
            If IsDBNull(.Item("AdrStiege")) = False Then
                If Len(RTrim(.Item("AdrStiege"))) > 0 Then
                    If getAnschriftEinzeilig.Length > 0 AndAlso IsNumeric(RTrim(getAnschriftEinzeilig).Substring(getAnschriftEinzeilig.Length - 1)) = True Then 'Schau ob die Anschrift mit einer Zahl endet, wenn ja füge "/" an
                        getAnschriftEinzeilig = getAnschriftEinzeilig & " /"
                    End If
                    getAnschriftEinzeilig = getAnschriftEinzeilig & " " & RTrim(.Item("AdrStiege")) & " /"
                End If
            End If
            If IsDBNull(.Item("AdrStock")) = False Then
                If Len(RTrim(.Item("AdrStock"))) > 0 Then
                    If getAnschriftEinzeilig.Length > 0 AndAlso IsNumeric(RTrim(getAnschriftEinzeilig).Substring(getAnschriftEinzeilig.Length - 1)) = True Then 'Schau ob die Anschrift mit einer Zahl endet, wenn ja füge "/" an
                        getAnschriftEinzeilig = getAnschriftEinzeilig & " /"
                    End If
                    getAnschriftEinzeilig = getAnschriftEinzeilig & " " & RTrim(.Item("AdrStock")) & " /"
                End If
            End If
            If IsDBNull(.Item("AdrTuerNr")) = False Then
                If Len(RTrim(.Item("AdrTuerNr"))) > 0 Then
                    If getAnschriftEinzeilig.Length > 0 AndAlso IsNumeric(RTrim(getAnschriftEinzeilig).Substring(getAnschriftEinzeilig.Length - 1)) = True Then 'Schau ob die Anschrift mit einer Zahl endet, wenn ja füge "/" an
                        getAnschriftEinzeilig = getAnschriftEinzeilig & " /"
                    End If
                    getAnschriftEinzeilig = getAnschriftEinzeilig & " Tür: " & RTrim(.Item("AdrTuerNr"))
                End If
            End If
            ' The separator is always added, so an address without nation, PLZ and Ort ends in ",
            ' ".
            getAnschriftEinzeilig = getAnschriftEinzeilig & ", "
            If IsDBNull(.Item("AdrNation")) = False Then
                If Len(RTrim(.Item("AdrNation"))) > 0 Then
                    getAnschriftEinzeilig = getAnschriftEinzeilig & RTrim(.Item("AdrNation")) & "-"
                End If
            End If
            If IsDBNull(.Item("AdrPLZ")) = False Then
                If Len(RTrim(.Item("AdrPLZ"))) > 0 Then
                    getAnschriftEinzeilig = getAnschriftEinzeilig & RTrim(.Item("AdrPLZ"))
                End If
            End If
            If IsDBNull(.Item("AdrOrt")) = False Then
                If Len(RTrim(.Item("AdrOrt"))) > 0 Then
                    getAnschriftEinzeilig = getAnschriftEinzeilig & " " & RTrim(.Item("AdrOrt"))
                End If
            End If

        End With

    End Function

    ''' <summary>
    ''' Builds the name lines, the street line and the Nation-PLZ Ort line, each separated by a line
    ''' break. Contact details can optionally follow after a blank line.
    ''' </summary>
    Public Function getAdresse(AdrNr As Integer, Optional bMitKonatktInfo As Boolean = False, Optional bMitTelefonNr As Boolean = True) As String

        getAdresse = ""

        'Suchen aus Table
        Dim Adresszeile As DataRow

        Adresszeile = Me.getAdressRow(AdrNr)

        If IsNothing(Adresszeile) Then
            Return "Fehler in den StammDaten - AdressNummer " & AdrNr & vbNewLine & " konnte nicht gefunden werden."
        End If

        With Adresszeile
            If IsDBNull(.Item("AdrName")) = False Then
                getAdresse = getAdresse & RTrim(.Item("AdrName"))
            End If
            If IsDBNull(.Item("AdrName2")) = False Then
                If Len(RTrim(.Item("AdrName2"))) > 0 Then
                    getAdresse = getAdresse & vbNewLine & RTrim(.Item("AdrName2"))
                End If
            End If
            If IsDBNull(.Item("AdrName3")) = False Then
                If Len(RTrim(.Item("AdrName3"))) > 0 Then
                    getAdresse = getAdresse & vbNewLine & RTrim(.Item("AdrName3"))
                End If
            End If
            ' After this line the text is never empty, so unlike the other address methods the
            ' digit check below needs no length guard.
            getAdresse = getAdresse & vbNewLine
            If IsDBNull(.Item("AdrStrasse")) = False Then
                getAdresse = getAdresse & RTrim(.Item("AdrStrasse"))
            End If
            If IsDBNull(.Item("AdrBlock")) = False Then

                If Len(RTrim(.Item("AdrBlock"))) > 0 Then
                    ' When the row has no street, the last character here is the line break, which
                    ' is not numeric, so no extra slash is added.
                    If IsNumeric(RTrim(getAdresse).Substring(getAdresse.Length - 1)) = True Then 'Schau ob die Anschrift mit einer Zahl endet, wenn ja füge "/" an
                        getAdresse = getAdresse & " /"
                    End If

                    getAdresse = getAdresse & " " & RTrim(.Item("AdrBlock")) & " /"

                End If
            End If
            If IsDBNull(.Item("AdrStiege")) = False Then
                If Len(RTrim(.Item("AdrStiege"))) > 0 Then
                    If IsNumeric(RTrim(getAdresse).Substring(getAdresse.Length - 1)) = True Then 'Schau ob die Anschrift mit einer Zahl endet, wenn ja füge "/" an
                        getAdresse = getAdresse & " /"
                    End If
                    getAdresse = getAdresse & " " & RTrim(.Item("AdrStiege")) & " /"

                End If
            End If
            If IsDBNull(.Item("AdrStock")) = False Then
                If Len(RTrim(.Item("AdrStock"))) > 0 Then
                    If IsNumeric(RTrim(getAdresse).Substring(getAdresse.Length - 1)) = True Then 'Schau ob die Anschrift mit einer Zahl endet, wenn ja füge "/" an
                        getAdresse = getAdresse & " /"
                    End If
                    getAdresse = getAdresse & " " & RTrim(.Item("AdrStock")) & " /"

                End If
            End If
            If IsDBNull(.Item("AdrTuerNr")) = False Then
                If Len(RTrim(.Item("AdrTuerNr"))) > 0 Then
                    If IsNumeric(RTrim(getAdresse).Substring(getAdresse.Length - 1)) = True Then 'Schau ob die Anschrift mit einer Zahl endet, wenn ja füge "/" an
                        getAdresse = getAdresse & " /"
                    End If
                    getAdresse = getAdresse & " Tür: " & RTrim(.Item("AdrTuerNr"))

                End If
            End If
            getAdresse = getAdresse & vbNewLine
            If IsDBNull(.Item("AdrNation")) = False Then
                If Len(RTrim(.Item("AdrNation"))) > 0 Then
                    getAdresse = getAdresse & RTrim(.Item("AdrNation")) & "-"
                End If
            End If
            If IsDBNull(.Item("AdrPLZ")) = False Then
                If Len(RTrim(.Item("AdrPLZ"))) > 0 Then
                    getAdresse = getAdresse & RTrim(.Item("AdrPLZ"))
                End If
            End If
            If IsDBNull(.Item("AdrOrt")) = False Then
                If Len(RTrim(.Item("AdrOrt"))) > 0 Then
                    getAdresse = getAdresse & " " & RTrim(.Item("AdrOrt"))
                End If
            End If

        End With

        If bMitKonatktInfo = True Then
            ' getKontaktInfos receives only the number, so it looks the row up a second time
            ' through getAdressRow. bMitTelefonNr is passed through to control only the Telefon
            ' line.
            getAdresse = getAdresse & vbNewLine & vbNewLine & getKontaktInfos(AdrNr, , bMitTelefonNr)
        End If

    End Function

End Class
