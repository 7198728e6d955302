' Builds the printed content of value-protection adjustment letters for sub-units by filling the
' shared hand-over tables ÜbergabeTabelleBnDaten, ÜbergabeTabelleWertsich and
' ÜbergabeTabelleTextblock. MrgTypus1_Katmietzins_VerarbSubBn and MrgTypus7VerarbSubBn each get a
' header row from TopBlockErzeugenSubBn, write the main letter text into it and add it, then call
' GemeinsVorschrBlockSubBn. That method adds one table row per item, rows for non-value-protected
' charges and a closing total text. All rows of one letter carry the current DruckIndex, so it
' must be set before these methods run. Iv2Data and AdrName are form fields overwritten along the
' way, and errors go to err.VbStandardFehler instead of being rethrown.
Option Explicit On

Imports hvwAllgError
Imports quariRa.Functions
Imports GlobaleProperties.GlobalClass
Imports hvwDbAccessor
Imports hvwEventLogging.LoggingClass


Partial Public Class frmVerständigung
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' When checked, letters of type 7 get no item table rows in ÜbergabeTabelleWertsich, but their
    ''' totals and the summary text are still computed.
    ''' </summary>
    Friend WithEvents chckOhneTabelle As System.Windows.Forms.CheckBox

#Region "SubBn-Behandlung"
    ''' <summary>
    ''' Adds the item table and the total text of one letter. It reads all item rows of the unit
    ''' named by SubIvObjNr and SubIvBeNr in Iv1Row and adds one row per item with old and new
    ''' amount and VAT. It then adds rows for non-value-protected charges at 0, 10 and 20 percent
    ''' and finally one text block with the new gross total valid from GueltigAbDatum. It returns
    ''' nothing, and all output goes to the shared tables.
    ''' </summary>
    Private Sub GemeinsVorschrBlockSubBn(Iv1Row As DataRow, GueltigAbDatum As Date)
        Try
            Dim newRow As DataRow
            Dim gesamtSummeNEU As Decimal
            Dim gesamtMwstsummeNEU As Decimal
            Dim gesamtMwstsummeALT As Decimal
            Dim gesamtSummeALT As Decimal
            Dim objNr, beNr, PoNr As Integer
            Dim MwstProz As Decimal
            Dim GesamtalteMwst As Decimal

            ' The LEFT JOIN keeps items that have no matching posting, leaving PoBezeichnung null
            ' for them. The result replaces whatever Iv2Data held before.
            Iv2Data = dbMandant.GetDatenAsDataTable("SELECT   SubIv2ObjNr, SubIv2BeNr, SubIv2PoNr, SubIv2PoBetragAlt, " &
                                                    "SubIv2PoBetragNeu, SubIv2PoMwstProzent, " &
                                                    " SubIv2PoArtKennz, SubIv2PoIndexKennz, SubIv2PoAbDatum, " &
                                                    "SubIv2PoBisDatum, PoBezeichnung  FROM SubBeWertsBriefe2 " &
                                                    "LEFT JOIN AllgPostenDaten ON SubBeWertsBriefe2.SubIv2PoNr = AllgPostenDaten.PoNr  WHERE SubIv2ObjNr = " & CInt(Iv1Row("SubIvObjNr")) &
                                                    " AND SubIv2BeNr = " & CInt(Iv1Row("SubIvBeNr")))

            ' The previous key starts at zero, so the first row is only skipped if all three of
            ' its key values are zero as well.
            objNr = 0
            beNr = 0
            PoNr = 0
            For Each Iv2Row As DataRow In Iv2Data.Rows
                With Iv2Row
                    ' Only the previous row's key is kept, so a row is skipped only when it
                    ' directly repeats that key; a repeated key further down is processed again.
                    If PoNr = .Item("SubIv2PoNr") And
                       objNr = .Item("SubIv2ObjNr") And
                       beNr = .Item("SubIv2BeNr") Then
                        Continue For
                    End If
                    objNr = .Item("SubIv2ObjNr")
                    beNr = .Item("SubIv2BeNr")
                    PoNr = .Item("SubIv2PoNr")

                    ' The posting name is looked up separately, and an unknown posting number
                    ' gives the fixed text "Posten nicht existent" instead of a null label.
                    Dim tmpTable As DataTable = dbMandant.GetDatenAsDataTable("SELECT PoBezeichnung  FROM AllgPostenDaten WHERE PoNr = " & CInt(Iv2Row("SubIv2PoNr")))
                    ' Tabelle der alten Mwst anlegen, wegen alte Posten
                    newRow = ÜbergabeTabelleWertsich.NewRow
                    newRow.Item("ID") = DruckIndex
                    newRow.Item("WertsichID") = 99 'zum Ausreihen im Bericht
                    If tmpTable.Rows.Count > 0 Then
                        newRow.Item("Entgelt") = tmpTable.Rows(0).Item("PoBezeichnung")
                    Else
                        newRow.Item("Entgelt") = "Posten nicht existent"
                    End If


                    newRow.Item("VorWertsich") = Iv2Row.Item("SubIv2PoBetragAlt")
                    newRow.Item("NachWertsich") = Iv2Row.Item("SubIv2PoBetragNeu")
                    newRow.Item("MwstProz") = Iv2Row.Item("SubIv2PoMwstProzent")

                    If IsDBNull(Iv2Row("SubIv2PoBetragNeu")) Then
                        MwstProz = CDec(0)
                    Else
                        ' Computes the VAT of the new amount and rounds it through Format "0.00"
                        ' before CDec, so each row carries two decimals. For example, 123.40 at 10
                        ' percent gives 12.34. A null new amount counts as zero VAT.
                        MwstProz = CDec(Format(Iv2Row("SubIv2PoBetragNeu") * Iv2Row.Item("SubIv2PoMwstProzent") / 100, "0.00"))
                    End If

                    If IsDBNull(Iv2Row("SubIv2PoBetragAlt")) Then
                        GesamtalteMwst = CDec(0)
                    Else
                        GesamtalteMwst = CDec(Format(Iv2Row("SubIv2PoBetragAlt") * Iv2Row.Item("SubIv2PoMwstProzent") / 100, "0.00"))
                    End If

                    newRow.Item("MwstBetrag") = MwstProz
                    newRow.Item("MwstBetragAlt") = GesamtalteMwst

                    ' Uses And, not AndAlso, so both sides are always evaluated. Only the table
                    ' row is suppressed here; the totals below still include the item.
                    If Not (Iv1Row.Item("SubIvMrgTypus") = 7 And chckOhneTabelle.Checked) Then ' kein Tabellen in der allg Verstaendigigung 24.07.2014
                        ÜbergabeTabelleWertsich.Rows.Add(newRow)
                    End If
                    ' The net totals add the raw amounts, while the VAT totals add the already
                    ' rounded per-row VAT. The gross total in the text therefore matches the sum
                    ' of the printed rows.
                    If IsDBNull(Iv2Row("SubIv2PoBetragNeu")) Then
                        gesamtSummeNEU += CDec(0)
                    Else
                        gesamtSummeNEU += Iv2Row("SubIv2PoBetragNeu")
                    End If


                    If IsDBNull(Iv2Row("SubIv2PoBetragAlt")) Then
                        gesamtSummeALT += CDec(0)
                    Else
                        gesamtSummeALT += Iv2Row("SubIv2PoBetragAlt")
                    End If

                    gesamtMwstsummeALT += GesamtalteMwst

                    gesamtMwstsummeNEU += MwstProz
                End With

                With Iv2Row
                    Try
                        ' An item is treated as staggered rent only when both flags equal 1. A
                        ' stagger table is built only when ErstelleStaffelIv2RowsSubBn returns
                        ' more than one row.
                        If .Item("SubIv2PoArtKennz") = 1 And
                           .Item("SubIv2PoIndexKennz") = 1 Then
                            'Staffelmiete
                            Dim Iv2Rows() As DataRow = ErstelleStaffelIv2RowsSubBn(Iv2Row)

                            If Not Iv2Rows Is Nothing Then
                                If Iv2Rows.Length > 1 Then
                                    ErstelleStaffelmieteTabelleSubBn(Iv2Rows)
                                End If
                            End If

                        End If

                    Catch ex As Exception
                        ' Errors while building the stagger table are shown only under an attached
                        ' debugger; otherwise they are swallowed and the loop goes on with the
                        ' next item.
                        If System.Diagnostics.Debugger.IsAttached Then
                            MsgBox(ex.Message)
                        End If
                    End Try
                End With

            Next

            'lin nicht WG-Entgelte

            With Iv1Row
                Dim ImWertsicherungEnthalteneEntg00H As Decimal
                Dim nichtwertgEntg00 As Decimal
                Dim SteuerVonWertsichNichtWertgEntg00 As Decimal

                ' Each of the three rate blocks adds a row only for a nonzero amount. Old and new
                ' amounts are equal, so the charge raises both totals by the same value.
                ' WertsichID holds the amount here, not the item marker 99. At 0 percent the tax
                ' is fixed at zero.
                If Not .Item("SubIvNichtWertgEntg00") = 0 Then
                    ' Entgelte
                    ImWertsicherungEnthalteneEntg00H = 0
                    nichtwertgEntg00 = .Item("SubIvNichtWertgEntg00")
                    SteuerVonWertsichNichtWertgEntg00 = 0
                    newRow = ÜbergabeTabelleWertsich.NewRow
                    newRow.Item("ID") = DruckIndex
                    newRow.Item("WertsichID") = nichtwertgEntg00
                    ' The rate is shown with two digits, for example 10 gives "nicht
                    ' wertgesicherte Entgelte 10%:" and 0 gives "00%:".
                    newRow.Item("Entgelt") = "nicht wertgesicherte Entgelte " & Format(ImWertsicherungEnthalteneEntg00H, "00") & "%:"
                    newRow.Item("VorWertsich") = nichtwertgEntg00
                    newRow.Item("NachWertsich") = nichtwertgEntg00 'zur Berechnung summen
                    newRow.Item("MwstProz") = Format(ImWertsicherungEnthalteneEntg00H, "00")
                    Dim res As Decimal = CDec(Format(SteuerVonWertsichNichtWertgEntg00, "0.00"))
                    newRow.Item("MwstBetrag") = res
                    newRow.Item("MwstBetragAlt") = res

                    If Not (Iv1Row.Item("SubIvMrgTypus") = 7 And chckOhneTabelle.Checked) Then ' kein Tabellen in der allg Verstaendigigung 24.07.2014
                        ÜbergabeTabelleWertsich.Rows.Add(newRow)
                    End If

                    gesamtSummeALT += nichtwertgEntg00
                    gesamtSummeNEU += nichtwertgEntg00
                    gesamtMwstsummeALT += res
                    gesamtMwstsummeNEU += res
                End If

                If Not .Item("SubIvNichtWertgEntg10") = 0 Then
                    ' Entgelte
                    ImWertsicherungEnthalteneEntg00H = 10
                    nichtwertgEntg00 = .Item("SubIvNichtWertgEntg10")
                    ' For the 10 and 20 percent blocks the tax comes from its stored column rather
                    ' than being computed from the rate.
                    SteuerVonWertsichNichtWertgEntg00 = .Item("SubIvNichtWertgEntgMwst10")
                    newRow = ÜbergabeTabelleWertsich.NewRow
                    newRow.Item("ID") = DruckIndex
                    newRow.Item("WertsichID") = nichtwertgEntg00
                    newRow.Item("Entgelt") = "nicht wertgesicherte Entgelte " & Format(ImWertsicherungEnthalteneEntg00H, "00") & "%:"
                    newRow.Item("VorWertsich") = nichtwertgEntg00
                    newRow.Item("NachWertsich") = nichtwertgEntg00 'zur Berechnung summen
                    newRow.Item("MwstProz") = Format(ImWertsicherungEnthalteneEntg00H, "00")
                    Dim res As Decimal = CDec(Format(SteuerVonWertsichNichtWertgEntg00, "0.00"))
                    newRow.Item("MwstBetrag") = res
                    newRow.Item("MwstBetragAlt") = res

                    If Not (Iv1Row.Item("SubIvMrgTypus") = 7 And chckOhneTabelle.Checked) Then ' kein Tabellen in der allg Verstaendigigung 24.07.2014
                        ÜbergabeTabelleWertsich.Rows.Add(newRow)
                    End If

                    gesamtSummeALT += nichtwertgEntg00
                    gesamtSummeNEU += nichtwertgEntg00
                    gesamtMwstsummeALT += res
                    gesamtMwstsummeNEU += res
                End If

                If Not .Item("SubIvNichtWertgEntg20") = 0 Then
                    ' Entgelte
                    ImWertsicherungEnthalteneEntg00H = 20
                    nichtwertgEntg00 = .Item("SubIvNichtWertgEntg20")
                    SteuerVonWertsichNichtWertgEntg00 = .Item("SubIvNichtWertgEntgMwst20")
                    newRow = ÜbergabeTabelleWertsich.NewRow
                    newRow.Item("ID") = DruckIndex
                    newRow.Item("WertsichID") = nichtwertgEntg00
                    newRow.Item("Entgelt") = "nicht wertgesicherte Entgelte " & Format(ImWertsicherungEnthalteneEntg00H, "00") & "%:"
                    newRow.Item("VorWertsich") = nichtwertgEntg00
                    newRow.Item("NachWertsich") = nichtwertgEntg00 'zur Berechnung summen
                    newRow.Item("MwstProz") = Format(ImWertsicherungEnthalteneEntg00H, "00")
                    Dim res As Decimal = CDec(Format(SteuerVonWertsichNichtWertgEntg00, "0.00"))
                    newRow.Item("MwstBetrag") = res
                    newRow.Item("MwstBetragAlt") = res

                    If Not (Iv1Row.Item("SubIvMrgTypus") = 7 And chckOhneTabelle.Checked) Then ' kein Tabellen in der allg Verstaendigigung 24.07.2014
                        ÜbergabeTabelleWertsich.Rows.Add(newRow)
                    End If

                    gesamtSummeALT += nichtwertgEntg00
                    gesamtSummeNEU += nichtwertgEntg00
                    gesamtMwstsummeALT += res
                    gesamtMwstsummeNEU += res
                End If

                ' Klassischer Lin-Block:
                'Summen
                ' Blocktext

                Dim blocktext As String = ""
                ' The gross figure is the new net total plus the new VAT total. For example, one
                ' item at 500.00 with 10 percent VAT and a 0 percent charge of 30.00 gives 500.00
                ' + 50.00 + 30.00 = 580.00.
                blocktext &= "Ihr Entgelt ändert sich ab " & Format(GueltigAbDatum, "MMMM yyyy") & " insgesamt "
                blocktext &= "  "
                blocktext = blocktext & " auf Brutto " & Format(gesamtSummeNEU + gesamtMwstsummeNEU, "#,##0.00")
                blocktext &= "  "
                blocktext &= " bis auf Widerruf. " & vbNewLine

                ' Type 9 adds a back-charge sentence. It covers SubIvNachvVonDatum up to the month
                ' before GueltigAbDatum and shows the sum of the three net back-charge amounts.
                ' For a January date, Month minus 1 is zero, and DateSerial rolls that over to
                ' December of the previous year.
                If Iv1Row.Item("SubIvMrgTypus") = 9 Then
                    ' FALL NACHVERRECHNUNG REIHUNG IN blocktest
                    Dim datum As Date = DateSerial(Year(GueltigAbDatum), Month(GueltigAbDatum) - 1, 1)
                    blocktext &= "Für die Monate " & Format(Iv1Row.Item("SubIvNachvVonDatum"), "MMMM yyyy") & " bis " &
                                    Format(datum, "MMMM yyyy") & " ergibt sich die Nachverr. von Netto " & Format(Iv1Row.Item("SubIvNachvBetr00") +
                                    Iv1Row.Item("SubIvNachvBetr10") + Iv1Row.Item("SubIvNachvBetr20"), "#,##0.00") & "."
                End If

                ' Each call adds exactly one text block row under the current DruckIndex.
                newRow = ÜbergabeTabelleTextblock.NewRow
                newRow.Item("ID") = DruckIndex
                newRow.Item("text") = blocktext
                newRow.Item("NachvText") = ""
                ÜbergabeTabelleTextblock.Rows.Add(newRow)

            End With


        Catch ex As Exception
            ' The program name is set before reporting so the error message names this method.
            err.ProgrammName = "frmVerständigung, in GemeinsVorschrBlockSubBn"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the letter for the category-rent case and also serves type 4, which is handled by the
    ''' EVB branch. The index name comes from the client settings, the explanatory text from Iv1Row,
    ''' and the recalculation text from one of two helpers. The header row is added to
    ''' ÜbergabeTabelleBnDaten before GemeinsVorschrBlockSubBn adds the table and the totals.
    ''' </summary>
    Private Sub MrgTypus1_Katmietzins_VerarbSubBn(Iv1Row As DataRow, BeRow As DataRow)
        Try
            Dim index As Integer
            Dim ObjTyp As Integer


            With MandData
                ' SubBeWsIndexArt is a 1-based offset into consecutive index-name columns that
                ' start at MandIndBezLang1. For example, a value of 2 selects the column right
                ' after MandIndBezLang1 in the first MandData row.
                ObjTyp = currentWsRow("SubBeWsIndexArt")
                index = .Columns("MandIndBezLang1").Ordinal
            End With

            Dim IndexArt As String = MandData.Rows(0)(index + ObjTyp - 1)

            Dim mNeu As String
            Dim newRow As DataRow
            ' Neu 21.02.2013  10 Zeilen:

            newRow = TopBlockErzeugenSubBn(BeRow)

            ' Damit AdrName den Namen hat
            If Not IsDBNull(newRow.Item("Name")) Then AdrName = newRow.Item("Name").ToString


            ' 2. Teil:
            Dim blocktext As String = ""

            Dim BlocktextHaupttext As String = "{\rtf1\ansi\ansicpg1252\deff0\deflang3079{\fonttbl{\f0\fnil\fcharset0 Arial;}}" &
                        "{\*\generator Msftedit 5.41.21.2510;}\viewkind4\uc1\pard\sl240\slmult1\lang7\fs16\par "

            ' The text starts with a line break, so the header row's text begins on a new line.
            blocktext = vbNewLine

            With Iv1Row
                blocktext = blocktext & "Im Monat " & Format(.Item("SubIvNeuIndexDatum"), "MMMM yyyy") &
                    " hat sich der " & IndexArt & " seit der letzten Anhebung "
                blocktext = blocktext & "der Kategoriemietzinse erhöht, sodass sich neue Kategoriesätze ergeben."
                blocktext = blocktext & vbNewLine & "Aufgrund der Änderung der Kategoriesätze erhöhen sich auch die Beträge, die als angehobener "
                blocktext = blocktext & "Hauptmietzins gemäß §45 MRG (früher:Erhaltungs- u. Verbesserungsbeiträge - EVB)"
                blocktext = blocktext & " eingehoben werden."

            End With

            ' Type 4 gets the recalculation from the category rate and usable area. All other
            ' types handled here get the recalculation of the main-rent items.
            If Iv1Row.Item("SubIvMrgTypus") = 4 Then
                ' Spezialblock EVB:

                Dim EVBtext As String = NeuberechnungEVBSubBn(Iv1Row)
                blocktext = blocktext & vbNewLine & vbNewLine & EVBtext
            Else
                ' 3 Teil:
                ' 21.02.2013 Zeilenrechnen

                Dim NeuberechnungText As String = NeuberechnungHaupzinspostenSubBn(Iv1Row)

                blocktext = blocktext & vbNewLine & vbNewLine & NeuberechnungText


            End If

            ' The finished text is stored in the header row before that row is added to the table.
            newRow.Item("Haupttext") = blocktext

            If Not IsDBNull(newRow.Item("Name")) Then AdrName = newRow.Item("Name").ToString

            ÜbergabeTabelleBnDaten.Rows.Add(newRow)

            ' Fuer jede einzelne Wohungen/Büros usw gibt es eine Tabelle:

            GemeinsVorschrBlockSubBn(Iv1Row, BeRow.Item("BeLetzteWs"))


        Catch ex As Exception
            err.ProgrammName = "frmVerständigung, in MrgTypus1_KatMietzins_VerarbSubBn"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the recalculation text for the EVB case as "Neuberechnung:" followed by one line
    ''' with rate, area and their product. On an error, the text built so far is returned after the
    ''' error is reported.
    ''' </summary>
    Private Function NeuberechnungEVBSubBn(Iv1Row As DataRow) As String
        Dim blockText As String = ""
        Try
            Dim sql As String

            Dim hmzSumme As Decimal
            sql = "SELECT SUM(SubIv2PoBetragAlt) as HMZSumme " &
                  " FROM SubBeWertsBriefe2 WHERE  SubIv2ObjNr = " & CInt(Iv1Row.Item("SubIvObjNr")) &
                  " AND SubIv2BeNr = " & CInt(Iv1Row.Item("SubIvBeNr")) &
                  " AND SubIv2PoArtKennz = '1'" ' Nur die ArtKennz vom Hauptmietzins

            Iv2Data = dbMandant.GetDatenAsDataTable(sql)

            If Iv2Data.Rows.Count > 0 Then
                If IsDBNull(Iv2Data.Rows(0).Item("HmzSumme")) Then
                    hmzSumme = CDec(0)
                Else
                    hmzSumme = Iv2Data.Rows(0).Item("HmzSumme")
                End If


            End If

            ' Text beginnen: veraltet (06.07.2011)
            ' Ber neu  (06.07.2011)
            blockText = "Neuberechnung:"
            ' Must run before the lines below, because it supplies the KatSatz and KatBezeich that
            ' they read.
            KatsatzEntnahmeEVB(Iv1Row)

            ' Neu  (06.07.2011)
            Dim ergebnis As Decimal
            With Iv1Row
                ' The amount is rate times usable area, rounded to two decimals through Format.
                ' For example, 3.60 times 75.50 gives 271.80, shown with thousands separators.
                ergebnis = Format(KatSatz * .Item("SubIvNutzfl"), "0.00")
                blockText = blockText & vbNewLine & KatBezeich & " " & Format(KatSatz, "0.00") &
                    " mal m2-Nutzfl. " &
                    Format(.Item("SubIvNutzfl"), "0.00") & " = mietrechtlicher Kategoriebetrag " &
                    Format(ergebnis, "#,##0.00")
            End With


        Catch ex As Exception
            err.ProgrammName = "frmVerständigung, in NeuberechnungEVBSubBn"
            err.VbStandardFehler(ex)
        End Try
        Return blockText
    End Function

    ''' <summary>
    ''' Builds the letter for guideline-rent value protection. It names the unit kind from BeArt,
    ''' states the percentage increase, and lists each item's old and new amount. It then adds the
    ''' header row, calls GemeinsVorschrBlockSubBn, and adds a second text block with the payment
    ''' sentence and the closing formula.
    ''' </summary>
    Private Sub MrgTypus7VerarbSubBn(Iv1Row As DataRow, BeRow As DataRow)
        Try
            Dim newRow As DataRow
            newRow = TopBlockErzeugenSubBn(BeRow)
            Dim blockText As String = ""
            With Iv1Row
                Dim objTypus As String
                Select Case BeRow.Item("BeArt")
                    Case 0 : objTypus = "Wohnung"
                    Case 1 : objTypus = "s Lokal"
                    Case 2 : objTypus = "Garage"
                    Case 3 : objTypus = "n Abstellplatz"
                    Case 4 : objTypus = "Sonstige Einheit"
                    Case 5 : objTypus = "Startwohnung"
                    Case 6 : objTypus = "n Wohnplatz"
                    Case 7 : objTypus = "n Abstellplatz"
                    Case 8 : objTypus = "s Büro"
                    Case 9 : objTypus = "Ordination"
                    Case Else
                        ' A BeArt outside 0 to 9 leaves objTypus as Nothing, which concatenates as
                        ' empty text.
                        objTypus = Nothing

                End Select

                Dim blockTextIndex As String = ""




                blockText = vbNewLine & blockTextIndex & "Die Wertbeständigkeit des Hauptmietzinses für obgenannte " & objTypus & " wurde in Anpassung an " &
                    "die gesetzliche Wertsicherung der Richtwerte (§ 5 " & "Richtwertgesetz) vereinbart."
                Dim index As Integer

                index = MandData.Columns("MandIndBezLang1").Ordinal

                Dim proz As String
                ' The format keeps at least two decimals and shows a third only when it is
                ' present, for example 3.5 gives "3.50" and 3.125 gives "3.125".
                proz = Format(.Item("SubIvNeuProz"), "#0.00#")

                blockText = blockText & vbNewLine & "Die für die Wertsicherung der Richtwerte maßgebende Erhöhung " &
                            "basierend auf dem Index " &
                            DatePart("yyyy", .Item("SubIvNeuIndexDatum"))
                blockText = blockText & " beträgt " & proz & " %."
                blockText = blockText & vbNewLine & " Dementsprechend erhöht sich der vereinbarte monatliche Hauptmietzins "
                blockText = blockText & "um " & proz & " %"
            End With


            Dim sql As String
            sql = "SELECT  SubIv2PoBetragAlt, SubIv2PoBetragNeu, PoBezeichnung FROM SubBeWertsBriefe2" &
              " LEFT JOIN AllgPostenDaten ON SubBeWertsBriefe2.SubIv2PoNr = AllgPostenDaten.PoNr" &
                  " WHERE SubIv2ObjNr = " & CInt(Iv1Row.Item("SubIvObjNr")) &
                  " AND SubIv2BeNr = " & CInt(Iv1Row.Item("SubIvBeNr"))


            Iv2Data = dbMandant.GetDatenAsDataTable(sql)

            For Each Iv2Row As DataRow In Iv2Data.Rows

                Dim nachvText As String

                With Iv2Row
                    ' With a single item, the line has no posting label and ends with " ."; with
                    ' several items, each line starts with its posting name.
                    If Iv2Data.Rows.Count = 1 Then
                        nachvText = Nothing
                    Else
                        nachvText = .Item("PoBezeichnung") & "  "
                    End If

                    blockText = blockText & vbNewLine & nachvText & " von bisher  " & Format(.Item("SubIv2PoBetragAlt"), "#,##0.00")
                    blockText = blockText & " auf  " & Format(.Item("SubIv2PoBetragNeu"), "#,##0.00")

                    If Iv2Data.Rows.Count = 1 Then
                        blockText = blockText & " ."
                    Else
                    End If

                End With

            Next


            ' Like the type 1 path, the header row gets its text before it is added, so that it
            ' precedes this letter's table and text rows.
            newRow.Item("Haupttext") = blockText

            ' Damit AdrName den Namen hat
            If Not IsDBNull(newRow.Item("Name")) Then AdrName = newRow.Item("Name").ToString

            ÜbergabeTabelleBnDaten.Rows.Add(newRow)

            ' Fuer jede einzelne Wohungen/Büros usw gibt es eine Tabelle:

            GemeinsVorschrBlockSubBn(Iv1Row, BeRow.Item("BeLetzteWs"))

            ' Blocktext
            ' 6 Zeile:
            ' ber neu  (19.07.2011)

            blockText = ""
            ' This closing block is added after the total text from GemeinsVorschrBlockSubBn. A
            ' type 7 letter therefore has two text block rows with the same DruckIndex, in that
            ' order.
            blockText = "Der erhöhte Hauptmietzins ist ab " & Format(BeRow.Item("BeLetzteWs"), "d.MMMM yyyy") &
                " (zuzüglich Betriebskosten, dem allfälligen Anteil an"

            blockText = blockText & " besonderen Aufwendungen und der Umsatzsteuer) zu entrichten."
            blockText &= vbNewLine & vbNewLine & "Mit vorzüglicher Hochachtung"
            newRow = ÜbergabeTabelleTextblock.NewRow
            newRow.Item("ID") = DruckIndex
            newRow.Item("text") = blockText
            newRow.Item("NachvText") = ""
            ÜbergabeTabelleTextblock.Rows.Add(newRow)


        Catch ex As Exception
            err.ProgrammName = "frmVerständigung, in MrgTypus7VerarbSubBn"
            err.VbStandardFehler(ex)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Mirrors the checkbox into Auswahl.SubBn on every change, so the selection always reflects
    ''' its current state.
    ''' </summary>
    Private Sub chkSubBn_CheckedChanged(sender As Object, e As EventArgs) Handles chkSubBn.CheckedChanged
        Auswahl.SubBn = chkSubBn.Checked
    End Sub
End Class
