''' <summary>
''' The Kennzahlen (KZ) of the Austrian VAT return (U30/U1) that the accounts carry as KontoVoranmPos: their text on
''' the lists and the rate that the account detail list computes the tax with. 96 to 99 are the program's own positions.
''' </summary>
Public Module modSteuer

    ''' <summary>
    ''' Keyed by the KZ number as an integer, so getUstCodeText can zero-pad it for display; the
    ''' initializer adds each pair in turn, so a repeated key would make the module fail to
    ''' initialize.
    ''' </summary>
    Private ReadOnly UstCodeTexte As New Dictionary(Of Integer, String) From {
        {0, "Gesamtbetrag der Bemessungsgrundlagen für Lieferungen und sonstige Leistungen"}, {1, "zuzüglich Eigenverbrauch"},
        {21, "abzüglich Umsätze, für die die Steuerschuld auf den Leistungsempfänger übergegangen ist"},
        {11, "steuerfrei: Ausfuhrlieferungen"}, {12, "steuerfrei: Lohnveredelungen"}, {15, "steuerfrei gem. § 6 Abs. 1 Z 2 bis 6 und § 23 Abs. 5"},
        {17, "steuerfrei: innergemeinschaftliche Lieferungen"}, {18, "steuerfrei: innergemeinschaftliche Lieferungen neuer Fahrzeuge"},
        {19, "steuerfrei ohne Vorsteuerabzug: Grundstücksumsätze"}, {16, "steuerfrei ohne Vorsteuerabzug: Kleinunternehmer"},
        {20, "steuerfrei ohne Vorsteuerabzug: übrige Umsätze"},
        {22, "20% Normalsteuersatz"}, {29, "10% ermäßigter Steuersatz"}, {6, "13% ermäßigter Steuersatz"}, {9, "5% ermäßigter Steuersatz"},
        {25, "12% Steuersatz"}, {37, "19% für Jungholz und Mittelberg"},
        {52, "10% Zusatzsteuer für pauschalierte land- und forstwirtschaftliche Betriebe"},
        {7, "7% Zusatzsteuer für pauschalierte land- und forstwirtschaftliche Betriebe"},
        {38, "Zusatzsteuer für pauschalierte land- und forstwirtschaftliche Betriebe"},
        {56, "Steuerschuld gem. § 11 Abs. 12 und 14, § 16 Abs. 2 und Art. 7 Abs. 4"},
        {57, "Steuerschuld gem. § 19 Abs. 1 zweiter Satz, Abs. 1c, 1e und Art. 25 Abs. 5"},
        {48, "Steuerschuld gem. § 19 Abs. 1a (Bauleistungen)"}, {44, "Steuerschuld gem. § 19 Abs. 1b"}, {32, "Steuerschuld gem. § 19 Abs. 1d"},
        {70, "Gesamtbetrag der Bemessungsgrundlagen für innergemeinschaftliche Erwerbe"}, {71, "davon steuerfrei gem. Art. 6 Abs. 2"},
        {72, "innergemeinschaftliche Erwerbe 20%"}, {73, "innergemeinschaftliche Erwerbe 10%"}, {8, "innergemeinschaftliche Erwerbe 13%"},
        {88, "innergemeinschaftliche Erwerbe 19%"}, {10, "innergemeinschaftliche Erwerbe 5%"},
        {76, "nicht zu versteuernde Erwerbe gem. Art. 3 Abs. 8 zweiter Satz"}, {77, "nicht zu versteuernde Erwerbe gem. Art. 3 Abs. 8 zweiter Satz, Art. 25 Abs. 5"},
        {60, "Gesamtbetrag der Vorsteuern"}, {61, "Vorsteuern aus der entrichteten Einfuhrumsatzsteuer"},
        {83, "Vorsteuern aus der geschuldeten, auf dem Abgabenkonto verbuchten Einfuhrumsatzsteuer"},
        {65, "Vorsteuern aus dem innergemeinschaftlichen Erwerb"}, {66, "Vorsteuern betreffend die Steuerschuld gem. § 19 Abs. 1 zweiter Satz, Abs. 1c, 1e"},
        {82, "Vorsteuern betreffend die Steuerschuld gem. § 19 Abs. 1a"}, {87, "Vorsteuern betreffend die Steuerschuld gem. § 19 Abs. 1b"},
        {89, "Vorsteuern betreffend die Steuerschuld gem. § 19 Abs. 1d"}, {64, "Vorsteuern für innergemeinschaftliche Lieferungen neuer Fahrzeuge"},
        {62, "davon nicht abzugsfähig gem. § 12 Abs. 3"}, {63, "Berichtigung gem. § 12 Abs. 10 und 11"}, {67, "Berichtigung gem. § 16"},
        {90, "sonstige Berichtigungen"}, {95, "Vorauszahlung / Überschuss"},
        {96, "VST nicht abzugsfähig"}, {97, "We-Aufwandkonto 20%"}, {98, "We-Aufwandkonto 10%"}, {99, "USt Sammelkonto"}}

    ''' <summary>
    ''' Holds only the codes that carry a rate, in percent: 22 gives 20, 29 gives 10; the program's
    ''' own 97 and 98 carry the same rates as the acquisition codes 72 and 73.
    ''' </summary>
    Private ReadOnly UstProzente As New Dictionary(Of Integer, Decimal) From {
        {22, 20}, {29, 10}, {6, 13}, {9, 5}, {25, 12}, {37, 19}, {52, 10}, {7, 7}, {72, 20}, {73, 10}, {8, 13}, {88, 19}, {10, 5}, {97, 20}, {98, 10}}

    ''' <summary>"KZ 022 20% Normalsteuersatz"; a code without a text gives the number alone.</summary>
    Public Function getUstCodeText(ByVal code As Integer) As String
        Dim text As String = Nothing
        ' On a miss TryGetValue leaves text as Nothing, which concatenates as an empty string.
        UstCodeTexte.TryGetValue(code, text)
        ' Trim drops the trailing blank that a missing text leaves: 22 gives "KZ 022 20%
        ' Normalsteuersatz", while 5 gives "KZ 005 " and then "KZ 005".
        Return Trim("KZ " & Format(code, "000") & " " & text)
    End Function

    ''' <summary>The VAT rate of a taxed code, 0 for every other one.</summary>
    Public Function getUstProzent(ByVal code As Integer) As Decimal
        Dim prozent As Decimal
        ' A missing code leaves prozent at its default of 0, so untaxed and unknown codes alike
        ' yield 0; for example, 60 gives 0.
        UstProzente.TryGetValue(code, prozent)
        Return prozent
    End Function

    ' A query with its values as parameters (?), in their order, over the connection's database.
    Friend Function Abfrage(ByVal db As hvwDBCon.hvwDBConNET, ByVal sql As String, ParamArray werte() As Object) As DataTable
        ' The connection is set up first because the command is built on db.OLEconnection.
        db.verbinden()
        Dim cmd As New JetOleDb.OleDbCommand(sql, db.OLEconnection)
        For Each wert In werte
            ' OLE DB binds parameters by position, not by name, so the empty names do no harm:
            ' with "... WHERE a = ? AND b = ?" and the values 5 and 7, the 5 goes to a and the 7
            ' to b. The number of values must match the number of placeholders.
            cmd.Parameters.Add(New JetOleDb.OleDbParameter("", wert))
        Next
        Dim tabelle As New DataTable
        ' Load reads every row of the reader into the new table, whose columns come from the
        ' query's result.
        tabelle.Load(cmd.ExecuteReader())
        Return tabelle
    End Function
End Module
