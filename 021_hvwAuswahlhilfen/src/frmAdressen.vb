''' <summary>
''' A dialog for choosing an address from AdressStamm, built on frmBase, which hands back the chosen
''' number, mail address and name. The constructor sets the base form's table name, column list,
''' WHERE clause, search options and a set of prepared SQL statements for the address-type filters.
''' It picks one of two variants of these: with bSendMail only addresses with a non-empty ADREmail
''' are offered, and otherwise the excluded numbers are applied. The OK override calls the base
''' handler first and then copies Auswahl1 to Auswahl3 into the three public fields. Cancel resets
''' those fields to their empty values, which callers read afterwards.
''' </summary>
Public Class frmAdressen
    Inherits hvwAuswahlhilfen.frmBase

    ''' <summary>
    ''' Result fields read by the caller. -1 and String.Empty mean nothing was chosen, both after
    ''' Cancel and after OK with an empty Auswahl value.
    ''' </summary>
    Public ausgewählteObjNummer As Integer = -1
    Public ausgewählteMailAdr As String = String.Empty
    Public ausgewählterName As String = String.Empty

    Public Sub New(Optional ByVal bSendMail As Boolean = False,
                   Optional ByVal bNurBns As Boolean = False,
                   Optional ByVal bNurHEs As Boolean = False,
                   Optional ByVal listOfExcludedAdrNummern As List(Of Integer) = Nothing,
                   Optional ByVal multipleChoice As Boolean = False)

        InitializeComponent()

        WindowTitle() = "Adress-Auswahlhilfe"
        Tabellenname = "AdressStamm"


        If bSendMail Then
            ' The mail variant differs from the other column list only by the extra ADREmail
            ' column. RTrim strips trailing blanks, and the AS aliases give the names that
            ' Auswahl3Name and the filter settings below refer to.
            Tabellenspalten = {"AdrNummer", "RTrim(AdrName) AS Name",
                               "RTrim(AdrName2) AS Name2",
                               "RTrim(ADRName3) AS Name3",
                               "ADREmail", "AdrPlz",
                               "RTrim(AdrOrt) AS ORT",
                               "RTrim(AdrStrasse) AS Strasse",
                               "AdrTuerNr", "AdrBlock", "AdrStiege", "AdrStock", "AdrEndDatum"}

        Else
            Tabellenspalten = {"AdrNummer", "RTrim(AdrName) AS Name",
                              "RTrim(AdrName2) AS Name2",
                               "RTrim(ADRName3) AS Name3",
                               "AdrPlz",
                               "RTrim(AdrOrt) AS ORT",
                               "RTrim(AdrStrasse) AS Strasse",
                               "AdrTuerNr", "AdrBlock", "AdrStiege", "AdrStock", "AdrEndDatum"}
        End If

        ' WhereParameter is cleared before either branch sets it. The non-mail clause is assembled
        ' in the local where first and assigned once at the end.
        WhereParameter = ""
        Dim where = ""

        If bSendMail Then
            ' In mail mode the clause only demands a non-empty ADREmail. listOfExcludedAdrNummern
            ' and the AdrNummer <> 999999 condition are not applied in this branch.
            WhereParameter() = " WHERE " & "ADREmail IS NOT NULL AND Len(ADREmail) > 0"

        Else
            where = " WHERE " & "AdrNummer <> 999999"

            If Not IsNothing(listOfExcludedAdrNummern) Then

                If listOfExcludedAdrNummern.Count > 0 Then

                    For Each excludedAdrNr As Integer In listOfExcludedAdrNummern

                        ' Each excluded number adds one more AND condition. For example, the list
                        ' {12, 40} yields " WHERE AdrNummer <> 999999 AND AdrNummer <> 12 AND
                        ' AdrNummer <> 40". A Nothing or empty list leaves only the base
                        ' condition, and duplicate numbers just repeat a condition.
                        where = where & " AND AdrNummer <> " & excludedAdrNr

                    Next

                End If
            End If

            WhereParameter() = where

        End If


        ' Options 1 to 3 pair a caption with the column to filter on. Filter3 and Filter5 use raw
        ' column names, while Filter1 and Filter2 use the RTrim aliases from Tabellenspalten.
        AnzahlOptionen() = 3
        Option1Text() = "Name"
        Filter1() = "Name"
        Option2Text() = "Ort"
        Filter2() = "Ort"
        Option3Text() = "Postleitzahl"
        Filter3() = "AdrPLZ"


        Option5Text() = "Namensteile"
        Filter5() = "ADRName"
        ' Option 5 is not covered by AnzahlOptionen, so its radio button is made visible by hand
        ' here.
        rdFilter5.Visible = True

        OptionObjText() = "Adress-Nummer"

        MitObjFilter() = True

        Auswahl1Name() = "AdrNummer"
        ' Auswahl2Name is set only in mail mode, because ADREmail is in the column list only then.
        ' ausgewählteMailAdr therefore depends on this column being configured.
        If bSendMail Then
            Auswahl2Name() = "ADREmail"
        End If

        ' "Name" is the alias of RTrim(AdrName), so the name returned is already trimmed.
        Auswahl3Name() = "Name"

        MitAdArtFilter() = True

        If bSendMail Then


            ' Every mail-mode filter query requires ADRNummer > 0 and a non-empty ADREmail and
            ' sorts by ADRNummer. Unlike the non-mail queries, none of them excludes 999999.
            FilterNurBNs() = "SELECT BestandnehmerDaten.BnObjNr, BestandnehmerDaten.BnBeNr, BestandnehmerDaten.BnBnNr, ADREmail, " &
                         " AdressStamm.ADRNummer, AdressStamm.ADRName AS Name, AdressStamm.ADRName2 AS Name2, " &
                         " AdressStamm.ADRName3 AS Name3, AdressStamm.ADRStrasse AS Strasse, AdressStamm.ADRPLZ, AdressStamm.ADROrt AS ORT, " &
                         " BestandnehmerDaten.BnBezugsDatum, BestandnehmerDaten.BnAuszugsDatum, BestandnehmerDaten.BnBefristungsDatum" &
                         " FROM BestandnehmerDaten INNER JOIN AdressStamm ON BestandnehmerDaten.AdrNr = AdressStamm.ADRNummer " &
                         " WHERE (((AdressStamm.ADRNummer)>0)) AND ADREmail IS NOT NULL AND Len(ADREmail) > 0 ORDER BY ADRNummer;"

            FilterNurHEs() = "SELECT HauseigentümerDaten.HeObjNr, HauseigentümerDaten.HeHeNr, ADREmail, " &
                         " AdressStamm.ADRNummer, AdressStamm.ADRName AS Name, AdressStamm.ADRName2 AS Name2, " &
                         " AdressStamm.ADRName3 AS Name3, AdressStamm.ADRStrasse AS Strasse, AdressStamm.ADRPLZ, AdressStamm.ADROrt AS ORT, " &
                         " HauseigentümerDaten.HeAbDatum, HauseigentümerDaten.HeBisDatum " &
                         " FROM HauseigentümerDaten INNER JOIN AdressStamm ON HauseigentümerDaten.AdrNr = AdressStamm.ADRNummer " &
                         " WHERE (((AdressStamm.ADRNummer)>0)) AND ADREmail IS NOT NULL AND Len(ADREmail) > 0 ORDER BY ADRNummer;"

            ' The two AdDaten queries differ only in AdArtCode = 1 (FilterNurDeb) versus AdArtCode
            ' = 2 (FilterNurKred).
            FilterNurDeb() = "SELECT AdDaten.AdNr, ADREmail, AdressStamm.ADRNummer, AdressStamm.ADRName AS Name, AdressStamm.ADRName2 AS Name2, " &
                         " AdressStamm.ADRName3 AS Name3, AdressStamm.ADRStrasse AS Strasse, AdressStamm.ADRPLZ, AdressStamm.ADROrt AS ORT " &
                         " FROM AdDaten INNER JOIN AdressStamm ON AdDaten.AdrNr = AdressStamm.ADRNummer " &
                         " WHERE (((AdressStamm.ADRNummer)>0) AND ((AdDaten.AdArtCode)=1)) AND ADREmail IS NOT NULL AND Len(ADREmail) > 0 ORDER BY ADRNummer;"

            FilterNurKred() = "SELECT AdDaten.AdNr, AdressStamm.ADRNummer, AdressStamm.ADRName AS Name, AdressStamm.ADRName2 AS Name2, ADREmail, " &
                         " AdressStamm.ADRName3 AS Name3, AdressStamm.ADRStrasse AS Strasse, AdressStamm.ADRPLZ, AdressStamm.ADROrt AS ORT " &
                         " FROM AdDaten INNER JOIN AdressStamm ON AdDaten.AdrNr = AdressStamm.ADRNummer " &
                         " WHERE (((AdressStamm.ADRNummer)>0) AND ((AdDaten.AdArtCode)=2)) AND ADREmail IS NOT NULL AND Len(ADREmail) > 0 ORDER BY ADRNummer;"

            FilterNurSubBn() = "SELECT SubBestandnehmerDaten.SubBnObjNr, SubBestandnehmerDaten.SubBnBeNr, SubBestandnehmerDaten.SubBnSubBnNr, ADREmail, " &
                         " AdressStamm.ADRNummer, AdressStamm.ADRName AS Name, AdressStamm.ADRName2 AS Name2, " &
                         " AdressStamm.ADRName3 AS Name3, AdressStamm.ADRStrasse AS Strasse, AdressStamm.ADRPLZ, AdressStamm.ADROrt AS ORT, " &
                         " SubBestandnehmerDaten.SubBnBezugsDatum, SubBestandnehmerDaten.SubBnAuszugsDatum, SubBestandnehmerDaten.SubBnBefristungsDatum" &
                         " FROM SubBestandnehmerDaten INNER JOIN AdressStamm ON SubBestandnehmerDaten.SubAdrNr = AdressStamm.ADRNummer " &
                         " WHERE (((AdressStamm.ADRNummer)>0)) AND ADREmail IS NOT NULL AND Len(ADREmail) > 0 ORDER BY ADRNummer;"

            ' This query joins BestandnehmerDaten on VersAdrNr instead of AdrNr, so it lists the
            ' addresses stored in that column rather than the tenant's own address.
            FilterNurVersandAdr() = "SELECT BestandnehmerDaten.BnObjNr, BestandnehmerDaten.BnBeNr, BestandnehmerDaten.BnBnNr, ADREmail, " &
                         " AdressStamm.ADRNummer, AdressStamm.ADRName AS Name, AdressStamm.ADRName2 AS Name2, " &
                         " AdressStamm.ADRName3 AS Name3, AdressStamm.ADRStrasse AS Strasse, AdressStamm.ADRPLZ, AdressStamm.ADROrt AS ORT, " &
                         " BestandnehmerDaten.BnBezugsDatum, BestandnehmerDaten.BnAuszugsDatum, BestandnehmerDaten.BnBefristungsDatum" &
                         " FROM BestandnehmerDaten INNER JOIN AdressStamm ON BestandnehmerDaten.VersAdrNr = AdressStamm.ADRNummer " &
                         " WHERE (((AdressStamm.ADRNummer)>0)) " &
                         " AND ADREmail IS NOT NULL AND Len(ADREmail) > 0 ORDER BY ADRNummer;"


            ' The chain of LEFT JOINs combined with the four IS NULL tests keeps only addresses
            ' that appear in none of BestandnehmerDaten, HauseigentümerDaten, AdDaten or
            ' SubBestandnehmerDaten.
            FilterNichtZugeordnete() = "SELECT AdressStamm.ADRNummer, AdressStamm.ADRName AS Name, AdressStamm.ADRName2 AS Name2, " &
                        " AdressStamm.ADRName3 AS Name3, ADREmail, AdressStamm.ADRStrasse AS Strasse, AdressStamm.ADRNation, AdressStamm.ADRPLZ, AdressStamm.ADROrt AS ORT, " &
                        " AdressStamm.ADRTuerNr, AdressStamm.ADRStock, AdressStamm.ADRStiege, AdressStamm.ADRBlock, AdressStamm.ADRTelefonNr, " &
                        " AdressStamm.ADRMobilNr, AdressStamm.ADRFaxNr, AdressStamm.ADREmail, AdressStamm.ADRHomepage, AdressStamm.AdrAnredeSymbol, " &
                        " AdressStamm.AdrEndDatum" &
                        " FROM (((AdressStamm LEFT JOIN BestandnehmerDaten ON AdressStamm.[ADRNummer] = BestandnehmerDaten.[AdrNr]) " &
                        " LEFT JOIN HauseigentümerDaten ON AdressStamm.ADRNummer = HauseigentümerDaten.AdrNr) " &
                        " LEFT JOIN AdDaten ON AdressStamm.ADRNummer = AdDaten.AdrNr) " &
                        " LEFT JOIN SubBestandnehmerDaten ON AdressStamm.ADRNummer = SubBestandnehmerDaten.SubAdrNr " &
                        " WHERE (BestandnehmerDaten.AdrNr Is Null) AND (HauseigentümerDaten.AdrNr Is Null) " &
                        " AND (AdDaten.AdrNr Is Null) AND (SubBestandnehmerDaten.SubAdrNr Is Null) " &
                         " AND ADREmail IS NOT NULL AND Len(ADREmail) > 0 ORDER BY ADRNummer;"

            ' MultiSelect is switched on only in mail mode. In the other branch multipleChoice has
            ' no effect.
            If multipleChoice Then
                MultiSelect = True
            End If

        Else


            ' The non-mail queries leave out ADREmail and add AdressStamm.ADRNummer <> 999999,
            ' matching the base WHERE clause. They do not apply listOfExcludedAdrNummern.
            FilterNurBNs() = "SELECT BestandnehmerDaten.BnObjNr, BestandnehmerDaten.BnBeNr, BestandnehmerDaten.BnBnNr,  " &
                " AdressStamm.ADRNummer, AdressStamm.ADRName AS Name, AdressStamm.ADRName2 AS Name2, " &
                " AdressStamm.ADRName3 AS Name3, AdressStamm.ADRStrasse AS Strasse, AdressStamm.ADRPLZ, AdressStamm.ADROrt AS ORT, " &
                " BestandnehmerDaten.BnBezugsDatum, BestandnehmerDaten.BnAuszugsDatum, BestandnehmerDaten.BnBefristungsDatum" &
                " FROM BestandnehmerDaten INNER JOIN AdressStamm ON BestandnehmerDaten.AdrNr = AdressStamm.ADRNummer " &
                " WHERE AdressStamm.ADRNummer > 0 AND AdressStamm.ADRNummer <> 999999 ORDER BY ADRNummer;"

            FilterNurHEs() = "SELECT HauseigentümerDaten.HeObjNr, HauseigentümerDaten.HeHeNr, " &
                " AdressStamm.ADRNummer, AdressStamm.ADRName AS Name, AdressStamm.ADRName2 AS Name2, " &
                " AdressStamm.ADRName3 AS Name3, AdressStamm.ADRStrasse AS Strasse, AdressStamm.ADRPLZ, AdressStamm.ADROrt AS ORT, " &
                " HauseigentümerDaten.HeAbDatum, HauseigentümerDaten.HeBisDatum " &
                " FROM HauseigentümerDaten INNER JOIN AdressStamm ON HauseigentümerDaten.AdrNr = AdressStamm.ADRNummer " &
                " WHERE AdressStamm.ADRNummer > 0 AND AdressStamm.ADRNummer <> 999999 ORDER BY ADRNummer;"

            ' bNurBns and bNurHEs are read only when bSendMail is False. If either is set, the
            ' address-type group is hidden.
            If bNurBns Or bNurHEs Then

                grpAdArt.Visible = False
                ' Leaving here skips the remaining filter queries and also the FormId assignment
                ' at the end of the constructor. In this case only FilterNurBNs and FilterNurHEs
                ' are set.
                Exit Sub
            End If

            FilterNurDeb() = "SELECT AdDaten.AdNr, AdressStamm.ADRNummer, AdressStamm.ADRName AS Name, AdressStamm.ADRName2 AS Name2, " &
                " AdressStamm.ADRName3 AS Name3, AdressStamm.ADRStrasse AS Strasse, AdressStamm.ADRPLZ, AdressStamm.ADROrt AS ORT " &
                " FROM AdDaten INNER JOIN AdressStamm ON AdDaten.AdrNr = AdressStamm.ADRNummer " &
                " WHERE AdressStamm.ADRNummer > 0 AND AdressStamm.ADRNummer <> 999999 AND AdDaten.AdArtCode = 1 ORDER BY ADRNummer;"

            FilterNurKred() = "SELECT AdDaten.AdNr, AdressStamm.ADRNummer, AdressStamm.ADRName AS Name, AdressStamm.ADRName2 AS Name2, " &
              " AdressStamm.ADRName3 AS Name3, AdressStamm.ADRStrasse AS Strasse, AdressStamm.ADRPLZ, AdressStamm.ADROrt AS ORT " &
              " FROM AdDaten INNER JOIN AdressStamm ON AdDaten.AdrNr = AdressStamm.ADRNummer " &
              " WHERE AdressStamm.ADRNummer > 0 AND AdressStamm.ADRNummer <> 999999 AND AdDaten.AdArtCode = 2 ORDER BY ADRNummer;"

            FilterNurSubBn() = "SELECT SubBestandnehmerDaten.SubBnObjNr, SubBestandnehmerDaten.SubBnBeNr, SubBestandnehmerDaten.SubBnSubBnNr, " &
                " AdressStamm.ADRNummer, AdressStamm.ADRName AS Name, AdressStamm.ADRName2 AS Name2, " &
                " AdressStamm.ADRName3 AS Name3, AdressStamm.ADRStrasse AS Strasse, AdressStamm.ADRPLZ, AdressStamm.ADROrt AS ORT, " &
                " SubBestandnehmerDaten.SubBnBezugsDatum, SubBestandnehmerDaten.SubBnAuszugsDatum, SubBestandnehmerDaten.SubBnBefristungsDatum" &
                " FROM SubBestandnehmerDaten INNER JOIN AdressStamm ON SubBestandnehmerDaten.SubAdrNr = AdressStamm.ADRNummer " &
                " WHERE AdressStamm.ADRNummer > 0 AND AdressStamm.ADRNummer <> 999999 ORDER BY ADRNummer;"

            FilterNurVersandAdr() = "SELECT BestandnehmerDaten.BnObjNr, BestandnehmerDaten.BnBeNr, BestandnehmerDaten.BnBnNr, " &
                " AdressStamm.ADRNummer, AdressStamm.ADRName AS Name, AdressStamm.ADRName2 AS Name2, " &
                " AdressStamm.ADRName3 AS Name3, AdressStamm.ADRStrasse AS Strasse, AdressStamm.ADRPLZ, AdressStamm.ADROrt AS ORT, " &
                " BestandnehmerDaten.BnBezugsDatum, BestandnehmerDaten.BnAuszugsDatum, BestandnehmerDaten.BnBefristungsDatum" &
                " FROM BestandnehmerDaten INNER JOIN AdressStamm ON BestandnehmerDaten.VersAdrNr = AdressStamm.ADRNummer " &
                " WHERE AdressStamm.ADRNummer > 0 AND AdressStamm.ADRNummer <> 999999 ORDER BY ADRNummer;"


            ' Unlike the other queries, this non-mail version has no ORDER BY, and it is the only
            ' one whose single extra condition is the 999999 exclusion.
            FilterNichtZugeordnete() = "SELECT AdressStamm.ADRNummer, AdressStamm.ADRName AS Name, AdressStamm.ADRName2 AS Name2, " &
                    " AdressStamm.ADRName3 AS Name3, AdressStamm.ADRStrasse AS Strasse, AdressStamm.ADRNation, AdressStamm.ADRPLZ, AdressStamm.ADROrt AS ORT, " &
                    " AdressStamm.ADRTuerNr, AdressStamm.ADRStock, AdressStamm.ADRStiege, AdressStamm.ADRBlock, AdressStamm.ADRTelefonNr, " &
                    " AdressStamm.ADRMobilNr, AdressStamm.ADRFaxNr, AdressStamm.ADREmail, AdressStamm.ADRHomepage, AdressStamm.AdrAnredeSymbol, " &
                    " AdressStamm.AdrEndDatum" &
                    " FROM (((AdressStamm LEFT JOIN BestandnehmerDaten ON AdressStamm.[ADRNummer] = BestandnehmerDaten.[AdrNr]) " &
                    " LEFT JOIN HauseigentümerDaten ON AdressStamm.ADRNummer = HauseigentümerDaten.AdrNr) " &
                    " LEFT JOIN AdDaten ON AdressStamm.ADRNummer = AdDaten.AdrNr) " &
                    " LEFT JOIN SubBestandnehmerDaten ON AdressStamm.ADRNummer = SubBestandnehmerDaten.SubAdrNr " &
                    " WHERE (BestandnehmerDaten.AdrNr Is Null) AND (HauseigentümerDaten.AdrNr Is Null) " &
                    " AND (AdDaten.AdrNr Is Null) AND (SubBestandnehmerDaten.SubAdrNr Is Null) " &
                    " AND (AdressStamm.ADRNummer <> 999999);"

        End If

        FormId() = 52

    End Sub

    ''' <summary>
    ''' The base handler runs before the Auswahl values are read, so the fields receive whatever
    ''' Auswahl1 to Auswahl3 hold once it has finished.
    ''' </summary>
    Public Overrides Sub cmdOK_Click(sender As Object, e As EventArgs)
        MyBase.cmdOK_Click(sender, e)

        If IsNothing(Auswahl1) Then
            ausgewählteObjNummer = -1
        Else
            ' The value passes through CLng and then CInt. A number outside the Integer range
            ' therefore raises an OverflowException here instead of being truncated.
            ausgewählteObjNummer = CInt(CLng(Auswahl1))
        End If

        If IsNothing(Auswahl2) Then
            ausgewählteMailAdr = String.Empty
        Else
            ' Unless Auswahl2Name was set to ADREmail in the constructor, this copies whatever
            ' Auswahl2 holds, which need not be a mail address.
            ausgewählteMailAdr = Auswahl2
        End If

        If IsNothing(Auswahl3) Then
            ausgewählterName = String.Empty
        Else
            ausgewählterName = Auswahl3
        End If

    End Sub

    ''' <summary>
    ''' Cancel resets all three fields after the base handler. A caller then sees the same "no
    ''' selection" values as when OK returns with nothing chosen.
    ''' </summary>
    Public Overrides Sub cmdAbbruch_Click(sender As Object, e As EventArgs)
        MyBase.cmdAbbruch_Click(sender, e)

        ausgewählteObjNummer = -1
        ausgewählteMailAdr = String.Empty
        ausgewählterName = String.Empty
    End Sub

End Class
