' Builds the query pieces and data rows behind payment slip and notification printing on this
' form. ParameterErzeugen works on the BestandnehmerDaten tables and ParameterErzeugenSubBn on the
' Sub-prefixed tables. Each reads the form's combo and check boxes and writes a SELECT-with-FROM
' string, an extra WHERE fragment and an ORDER BY string into BeAuswahl, and also stores the
' adjustment choice in WertsichSteuerung. LeerZSohneBe appends blank slip rows to ÜbergabeTabelle
' and steps progBar once per row, while VOvorselect queries Vorschreibungen through VoCon and
' leaves the result in VoData. Every method catches its own exceptions, sets err.ProgrammName to
' its name and hands the exception to err.VbStandardFehler instead of rethrowing.
Partial Public Class frmZahlscheinDruck
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Returns True only when at least one Vorschreibungen row for this object and unit has
    ''' VoPoBisdatum in the range monstat to monstatbis (BETWEEN includes both ends) and a nonzero
    ''' VoPoBetrag. The matching voponr values stay in VoData for the caller. ObjNr and benr go into
    ''' the SQL text without quotes, so they must hold numbers for the comparison to parse.
    ''' </summary>
    Private Function VOvorselect(ObjNr As String, benr As String, monstat As Date, monstatbis As Date) As Boolean
        Try
            ' Setting False first means any exception from the query leaves the result False.
            VOvorselect = False
            VoData = VoCon.abfrageAusführen("SELECT voponr FROM Vorschreibungen WHERE VOPoObjNr = " & ObjNr & " AND VoPoBeNr = " & benr & " And VoPoBisdatum BETWEEN datevalue('" & monstat & "') AND datevalue('" & monstatbis & "') AND VoPoBetrag <> 0")
            If VoData.Rows.Count > 0 Then
                VOvorselect = True
            End If

        Catch ex As Exception
            ' After the error is reported, the function returns the False set at the start, so a
            ' caller treats a failed query like "nothing found".
            err.ProgrammName = "frmZahlscheinDruck, in VOVorselect"
            err.VbStandardFehler(ex)
        End Try

    End Function

    ''' <summary>
    ''' Fills ÜbergabeTabelle with identical slip rows that carry the entered recipient, IBAN, BIC,
    ''' amount and purpose but no payer data. Rows are appended, so rows already in the table are
    ''' kept.
    ''' </summary>
    Private Sub LeerZSohneBe()
        'Unterprogramm zum Ausdruck der angegebenen Anzahl an Zahlscheinen ohne Bestandseinheitsbeziehung

        Try
            Dim j As Integer = 1
            Dim Zeile As DataRow
            ' CInt throws on empty or non-numeric text, and the handler below then reports it
            ' before any row is added. A count of 0 or less skips the loop, so no rows are added.
            Dim i As Integer = CInt(inpAnzLeerZS.Text)


            For j = 1 To i
                Zeile = ÜbergabeTabelle.NewRow
                Zeile("Empfänger") = inpZSKontobezeich.Text
                Zeile("IBAN") = inpZSIBAN.Text
                Zeile("BIC") = inpZSBIC.Text
                ' The payment reference, account holder and address stay empty because these slips
                ' belong to no unit or tenant.
                Zeile("Zahlungsref") = ""
                ' CDec throws on an empty or non-numeric amount. Because this happens before
                ' Rows.Add, the first pass fails without adding a row.
                Zeile("Betrag") = CDec(inpZSBetrag.Text)
                Zeile("VerwZweck") = inpZSVerwendung.Text
                Zeile("VerwZweckListe1") = inpZSVerwendung.Text
                Zeile("Kontoinhaber") = ""
                Zeile("Adresse") = ""
                ' The OCR field is the amount in cents, padded with zeros to eleven digits and
                ' followed by "<". For example, 12.50 becomes 1250, then "00000001250<".
                Zeile("OCRB") = Format(CDec(inpZSBetrag.Text) * 100, "00000000000") & "<"
                ÜbergabeTabelle.Rows.Add(Zeile)

                ' progBar advances one step per added row, so its maximum and step are expected to
                ' match the entered count.
                progBar.PerformStep()
                ' DoEvents lets the form repaint and update the progress bar while the loop runs.
                Application.DoEvents()
            Next
        Catch ex As Exception
            err.ProgrammName = "frmZahlscheinDruck, in LeerZSohneBe"
            err.VbStandardFehler(ex)
        End Try


    End Sub

    ''' <summary>
    ''' Builds the BeAuswahl query for tenants from BestandnehmerDaten. The FROM depends on the
    ''' adjustment choice, and the WHERE fragment depends on notification versus slip, address mode,
    ''' prescription type and the two check boxes.
    ''' </summary>
    Private Sub ParameterErzeugen()

        Try
            Dim FromKomponente As String = ""
            Dim WhereKomponente As String = ""
            Dim WertSichSymbol As Integer

            'Parameter für Where-Klausel festlegen
            If chkKeinZsDauerauftrag.Checked = True Then
                ' WertSichSymbol is the second BnVorschreibArtSymbol value that the slip filters
                ' below accept next to 1. A checked chkKeinZsDauerauftrag puts 99 in place of 2,
                ' so rows with symbol 2 no longer qualify through this term.
                WertSichSymbol = 99
            Else
                WertSichSymbol = 2
            End If

            'Parameter für die Select- Klausel festgelegen
            If cmbAuswVorschrArtWertsich.SelectedIndex < 0 Then
                ' With nothing selected, the combo box is forced to its first entry, so
                ' WertsichSteuerung below is never -1 in this method.
                cmbAuswVorschrArtWertsich.SelectedIndex = 0
            End If

            ' WertsichSteuerung is a form-level field, so the chosen index stays available after
            ' this method returns.
            WertsichSteuerung = cmbAuswVorschrArtWertsich.SelectedIndex

            Select Case WertsichSteuerung
                Case 1 ' für Wertsicherungen des aktuellen, offenen Monats
                    ' The row set starts from BeWertsBriefe1 with inner joins, so only units with
                    ' a row there and a matching tenant are returned. The left joins to
                    ' VersandAdressen and BnBankVerbind keep tenants without dispatch address or
                    ' bank data, and their columns are then NULL.
                    FromKomponente = " FROM (((BeWertsBriefe1 as wb INNER JOIN BestandseinheitsDaten as be ON (wb.IvBeNr = be.BeBeNr) AND (wb.IvObjNr = be.BeObjNr)) INNER JOIN BestandnehmerDaten as bn ON (be.BeBeNr = bn.BnBeNr) AND (be.BeObjNr = bn.BnObjNr)) LEFT JOIN VersandAdressen as va ON (bn.BnBnNr = va.VersandBnNr) AND (bn.BnBeNr = va.VersandBeNr) AND (bn.BnObjNr = va.VersandObjNr)) LEFT JOIN BnBankVerbind as bv ON (bn.BnBnNr = bv.EzBnNr) AND (bn.BnBeNr = bv.EzBeNr) AND (bn.BnObjNr = bv.EzObjNr)"
                Case -1, 0, 2 ' für Wertsicherungen des nächsten Monats, die noch nicht vorgeschrieben wurden und Mischform

                    ' Here the row set starts from every unit with a tenant. The address and bank
                    ' tables are again left-joined, so their columns may be NULL.
                    FromKomponente = " FROM ((BestandseinheitsDaten as be INNER JOIN BestandnehmerDaten as bn ON (be.BeBeNr = bn.BnBeNr AND be.BeObjNr = bn.BnObjNr)) LEFT JOIN VersandAdressen as va ON (bn.BnBnNr = va.VersandBnNr AND bn.BnBeNr = va.VersandBeNr AND bn.BnObjNr = va.VersandObjNr)) LEFT JOIN BnBankVerbind as bv ON (bn.BnObjNr = bv.EzObjNr AND bn.BnBeNr = bv.EzBeNr AND bn.BnBnNr = bv.EzBnNr) "
            End Select

            'Parameter für die Where Klausel festlegen
            If Art = ZahlscheinArt.Verständigung Then  'Wenn Verständigung auszugeben ist

                ' The address mode adds no address condition at 0, requires a VersandAdrNr at 1
                ' and requires a missing VersandAdrNr at 2.
                Select Case cmbAuswVersAdresse.SelectedIndex
                    Case 0
                        'Adressierung an Adressnummer
                        Select Case cmbVerstAuswVorschrArt.SelectedIndex
                            Case 0 'alle Verständigungen drucken
                                WhereKomponente = " AND BnVorschreibArtSymbol <> 0"
                            Case 1  'Nur Verständigungen bei Einzugseinzahlung drucken
                                WhereKomponente = " AND EZEinzugKz = 1"
                            Case 2  'Nur Verständigungen monatliche Vorschreibung drucken
                                ' The explicit IS NULL test is needed because tenants without a
                                ' bank row get a NULL EzEinzugKz from the left join, and a NULL
                                ' compared with <> 1 is not true in SQL, so those tenants would
                                ' otherwise drop out.
                                WhereKomponente = " AND ((EzEinzugKz) IS NULL OR EzEinzugKz <> 1)  AND BnVorschreibArtSymbol = 1"
                            Case 3  'Nur Verständigungen mit der Verwendung des Bestandnehmer-Rechnungsbetrages drucken
                                WhereKomponente = " AND ((EzEinzugKz) IS NULL OR EzEinzugKz <> 1)  AND BnVorschreibArtSymbol = 2"
                        End Select

                    Case 1
                        'Adressierung an Versandadressen
                        Select Case cmbVerstAuswVorschrArt.SelectedIndex
                            Case 0
                                ' Testing VersandAdrNr for NULL checks the tenant's own VersAdrNr
                                ' column, which the select list aliases to that name, not the
                                ' joined dispatch address row.
                                WhereKomponente = " AND not (VersandAdrNr IS NULL) AND BnVorschreibArtSymbol <> 0"
                            Case 1
                                WhereKomponente = " AND not (VersandAdrNr IS NULL) AND EZEinzugKz = 1"
                            Case 2
                                WhereKomponente = " AND not (VersandAdrNr IS NULL) AND ((EzEinzugKz IS NULL) OR EzEinzugKz <> 1)  AND BnVorschreibArtSymbol = 1"
                            Case 3
                                WhereKomponente = " AND not (VersandAdrNr IS NULL) AND ((EzEinzugKz IS NULL) OR EzEinzugKz <> 1)  AND BnVorschreibArtSymbol = 2"
                        End Select

                    Case 2 'Adressierung an Versandadressen ohne Eintrag
                        Select Case cmbVerstAuswVorschrArt.SelectedIndex
                            Case 0
                                WhereKomponente = " AND  (VersandAdrNr IS NULL) AND BnVorschreibArtSymbol <> 0"
                            Case 1
                                WhereKomponente = " AND (VersandAdrNr IS NULL) AND EZEinzugKz = 1"
                            Case 2
                                WhereKomponente = " AND (VersandAdrNr IS NULL) AND ((EzEinzugKz IS NULL) OR EzEinzugKz <> 1)  AND BnVorschreibArtSymbol <> 2"
                            Case 3
                                WhereKomponente = " AND  (VersandAdrNr IS NULL) AND ((EzEinzugKz IS NULL) OR EzEinzugKz <> 1)  AND BnVorschreibArtSymbol = 2"
                        End Select

                End Select
            Else 'Wenn Zahlschein auszugeben ist
                Select Case cmbAuswVersAdresse.SelectedIndex
                    Case 0  'Adressierung an Adressnummer
                        ' With chkZsBeiEinzug unchecked, direct-debit tenants are excluded and
                        ' only prescription symbol 1 or WertSichSymbol qualify.
                        If chkZsBeiEinzug.Checked = False Then
                            WhereKomponente = " AND ((EzEinzugKz IS NULL) OR EzEinzugKz <> 1)  AND (BnVorschreibArtSymbol = 1 or  BnVorschreibartSymbol = " & WertSichSymbol & ")"
                        Else
                            ' Wenn keine Zahlscheine für Einzugseinzahlungen auszugeben sind, ist kein Kriterium hinzuzufügen
                            If WertsichSteuerung <> 2 Then
                                ' With the box checked, direct-debit tenants are added to the
                                ' symbol test. When WertsichSteuerung is 2, this branch is skipped
                                ' and WhereKomponente stays empty, so address mode 0 then adds no
                                ' condition at all.
                                WhereKomponente = " AND (EzeinzugKz = 1 or BnVorschreibArtSymbol = 1 OR BnVorschreibartSymbol = " & WertSichSymbol & ")"
                            End If
                        End If
                    Case 1 'Adressierung an Vesandadressen 
                        If chkZsBeiEinzug.Checked = False Then

                            ' This has the same debit and symbol test as address mode 0,
                            ' restricted to tenants that have a dispatch address number.
                            WhereKomponente = " AND (not (VersandAdrNr IS NULL)) AND ((EzEinzugKz IS NULL) OR EzEinzugKz <> 1)  AND (BnVorschreibArtSymbol = 1 or  BnVorschreibartSymbol = " & WertSichSymbol & ")"
                        Else
                            WhereKomponente = " AND not (VersandAdrNr IS NULL) AND (EzeinzugKz = 1 or BnVorschreibArtSymbol = 1 or  BnVorschreibartSymbol = " & WertSichSymbol & ")"
                        End If
                    Case 2 'Adressierung an Vesandadressen ohne Eintrag
                        If chkZsBeiEinzug.Checked = False Then
                            ' This has the same debit and symbol test, restricted to tenants
                            ' without a dispatch address number.
                            WhereKomponente = " AND (VersandAdrNr IS NULL) AND ((EzEinzugKz IS NULL) OR EzEinzugKz <> 1)  AND (BnVorschreibArtSymbol = 1 OR BnVorschreibartSymbol = " & WertSichSymbol & ")"
                        Else
                            WhereKomponente = " AND (VersandAdrNr IS NULL) AND (EzeinzugKz = 1 or BnVorschreibArtSymbol = 1 or  BnVorschreibartSymbol = " & WertSichSymbol & ")"
                        End If
                End Select
            End If

            'Die Variable für die Selection setzen
            BeAuswahl.SelectKlausel = "SELECT BeObjNr,BeBeNr,BnBezugsdatum,BeTypus,BeArt,BeStrasse,BeTuerNr,BePlz,BeOrt,BeBlock,BeStiege,BeStock,BeNationalitätSymb,BeRestguth,BNUID,BnBnNr,BnAnredeSymbol,BnMahnKz,BnName,BnName2,BnMwstProzent,BnMwstAusweis,BnAuszugsDatum,BnVorschreibArtSymbol,bn.VersAdrNr AS VersandAdrNr, bn.AdrNr AS AdressNummer,VersandName,VersandName2,VersandStrasse,VersandTuerNr,VersandPlz,VersandOrt,VersandBlock,VersandStiege,VersandStock,VersandNationalitätSymb,EzEinzugKz,EzIBAN,EzBIC " & FromKomponente
            ' Every non-empty fragment begins with " AND", so it is meant to follow an existing
            ' condition rather than form a WHERE clause by itself.
            BeAuswahl.ZusatzParameter = WhereKomponente
            ' Sorting by object, unit and tenant keeps all rows of one unit together and in tenant
            ' order.
            BeAuswahl.OrderParamter = " ORDER BY BeObjNr, BeBenr, BnBnNr"
        Catch ex As Exception
            err.ProgrammName = "frmZahlscheinDruck, in ParameterErzeugen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors ParameterErzeugen against the Sub-prefixed tenant, dispatch address and bank tables,
    ''' using the same form controls and the same branch structure. Only the table and column names
    ''' differ.
    ''' </summary>
    Private Sub ParameterErzeugenSubBn()

        Try
            Dim FromKomponente As String = ""
            Dim WhereKomponente As String = ""
            Dim WertSichSymbol As Integer

            'Parameter für Where-Klausel festlegen
            If chkKeinZsDauerauftrag.Checked = True Then
                WertSichSymbol = 99
            Else
                WertSichSymbol = 2
            End If

            'Parameter für die Select- Klausel festgelegen


            WertsichSteuerung = cmbAuswVorschrArtWertsich.SelectedIndex

            Select Case WertsichSteuerung
                Case 1 ' für Wertsicherungen des aktuellen, offenen Monats
                    ' The row set starts from SubBeWertsBriefe1, so only units with a row there
                    ' and a matching sub-tenant are returned. The dispatch address and bank data
                    ' are left-joined on object, unit and sub-tenant number.
                    FromKomponente = " FROM (((SubBeWertsBriefe1 as wb INNER JOIN BestandseinheitsDaten as be ON (wb.SubIvBeNr = be.BeBeNr) AND (wb.SubIvObjNr = be.BeObjNr)) INNER JOIN SubBestandnehmerDaten as bn ON (be.BeBeNr = bn.SubBnBeNr) AND (be.BeObjNr = bn.SubBnObjNr)) LEFT JOIN SubVersandAdressen as va ON (bn.SubBnSubBnNr = va.SubVersandSubBnNr) AND (bn.SubBnBeNr = va.SubVersandBeNr) AND (bn.SubBnObjNr = va.SubVersandObjNr)) LEFT JOIN SubBnBankVerbind as bv ON (bn.SubBnSubBnNr = bv.SubEzSubBnNr) AND (bn.SubBnBeNr = bv.SubEzBeNr) AND (bn.SubBnObjNr = bv.SubEzObjNr)"

                Case -1, 0, 2 ' für Wertsicherungen des nächsten Monats, die noch nicht vorgeschrieben wurden und Mischform
                    ' Here the row set starts from every unit with a sub-tenant, with the dispatch
                    ' address and bank tables left-joined.
                    FromKomponente = " FROM ((BestandseinheitsDaten as be INNER JOIN SubBestandnehmerDaten as bn ON (be.BeBeNr = bn.SubBnBeNr AND be.BeObjNr = bn.SubBnObjNr)) LEFT JOIN SubVersandAdressen as va ON (bn.SubBnSubBnNr = va.SubVersandSubBnNr AND bn.SubBnBeNr = va.SubVersandBeNr AND bn.SubBnObjNr = va.SubVersandObjNr)) LEFT JOIN SubBnBankVerbind as bv ON (bn.SubBnObjNr = bv.SubEzObjNr AND bn.SubBnBeNr = bv.SubEzBeNr AND bn.SubBnSubBnNr = bv.SubEzSubBnNr) "

            End Select

            'Parameter für die Where Klausel festlegen
            If Art = ZahlscheinArt.Verständigung Then  'Wenn Verständigung auszugeben ist

                ' The address modes match ParameterErzeugen. SubVersandAdrNr is the alias of
                ' bn.SubVersAdrNr in the select list.
                Select Case cmbAuswVersAdresse.SelectedIndex
                    Case 0
                        'Adressierung an Adressnummer
                        Select Case cmbVerstAuswVorschrArt.SelectedIndex
                            Case 0 'alle Verständigungen drucken
                                WhereKomponente = " AND SubBnVorschreibArtSymbol <> 0"
                            Case 1  'Nur Verständigungen bei Einzugseinzahlung drucken
                                WhereKomponente = " AND SubEZEinzugKz = 1"
                            Case 2  'Nur Verständigungen monatliche Vorschreibung drucken
                                ' As in the main variant, the IS NULL test keeps sub-tenants whose
                                ' left-joined bank row is missing.
                                WhereKomponente = " AND ((SubEzEinzugKz) IS NULL OR SubEzEinzugKz <> 1)  AND SubBnVorschreibArtSymbol = 1"
                            Case 3  'Nur Verständigungen mit der Verwendung des Bestandnehmer-Rechnungsbetrages drucken
                                WhereKomponente = " AND ((SubEzEinzugKz) IS NULL OR SubEzEinzugKz <> 1)  AND SubBnVorschreibArtSymbol = 2"
                        End Select
                    Case 1
                        'Adressierung an Versandadressen
                        Select Case cmbVerstAuswVorschrArt.SelectedIndex
                            Case 0
                                WhereKomponente = " AND not (SubVersandAdrNr IS NULL) AND SubBnVorschreibArtSymbol <> 0"
                            Case 1
                                WhereKomponente = " AND not (SubVersandAdrNr IS NULL) AND SubEZEinzugKz = 1"
                            Case 2
                                WhereKomponente = " AND not (SubVersandAdrNr IS NULL) AND ((SubEzEinzugKz IS NULL) OR SubEzEinzugKz <> 1)  AND SubBnVorschreibArtSymbol = 1"
                            Case 3
                                WhereKomponente = " AND not (SubVersandAdrNr IS NULL) AND ((SubEzEinzugKz IS NULL) OR SubEzEinzugKz <> 1)  AND SubBnVorschreibArtSymbol = 2"
                        End Select

                    Case 2 'Adressierung an Versandadressen ohne Eintrag
                        Select Case cmbVerstAuswVorschrArt.SelectedIndex
                            Case 0
                                WhereKomponente = " AND  (SubVersandAdrNr IS NULL) AND SubBnVorschreibArtSymbol <> 0"
                            Case 1
                                WhereKomponente = " AND (SubVersandAdrNr IS NULL) AND SubEZEinzugKz = 1"
                            Case 2
                                WhereKomponente = " AND (SubVersandAdrNr IS NULL) AND ((SubEzEinzugKz IS NULL) OR SubEzEinzugKz <> 1)  AND SubBnVorschreibArtSymbol <> 2"
                            Case 3
                                WhereKomponente = " AND  (SubVersandAdrNr IS NULL) AND ((SubEzEinzugKz IS NULL) OR SubEzEinzugKz <> 1)  AND SubBnVorschreibArtSymbol = 2"
                        End Select

                End Select
            Else 'Wenn Zahlschein auszugeben ist
                Select Case cmbAuswVersAdresse.SelectedIndex
                    Case 0 'Adressierung an Adressnummer
                        If chkZsBeiEinzug.Checked = False Then
                            WhereKomponente = " AND ((SubEzEinzugKz IS NULL) OR SubEzEinzugKz <> 1)  AND (SubBnVorschreibArtSymbol = 1 or  SubBnVorschreibartSymbol = " & WertSichSymbol & ")"
                        Else
                            ' Wenn keine Zahlscheine für Einzugseinzahlungen auszugeben sind, ist kein Kriterium hinzuzufügen
                            If WertsichSteuerung <> 2 Then
                                ' When WertsichSteuerung is 2, no condition is added for this
                                ' address mode, so every joined sub-tenant qualifies.
                                WhereKomponente = " AND (SubEzeinzugKz = 1 or SubBnVorschreibArtSymbol = 1 OR SubBnVorschreibartSymbol = " & WertSichSymbol & ")"
                            End If
                        End If
                    Case 1 'Adressierung an Vesandadressen 
                        If chkZsBeiEinzug.Checked = False Then

                            WhereKomponente = " AND (not (SubVersandAdrNr IS NULL)) AND ((SubEzEinzugKz IS NULL) OR SubEzEinzugKz <> 1)  AND (SubBnVorschreibArtSymbol = 1 or  SubBnVorschreibartSymbol = " & WertSichSymbol & ")"
                        Else
                            WhereKomponente = " AND not (SubVersandAdrNr IS NULL) AND (SubEzeinzugKz = 1 or SubBnVorschreibArtSymbol = 1 or  SubBnVorschreibartSymbol = " & WertSichSymbol & ")"
                        End If
                    Case 2 'Adressierung an Vesandadressen ohne Eintrag
                        If chkZsBeiEinzug.Checked = False Then
                            WhereKomponente = " AND (SubVersandAdrNr IS NULL) AND ((SubEzEinzugKz IS NULL) OR SubEzEinzugKz <> 1)  AND (SubBnVorschreibArtSymbol = 1 OR SubBnVorschreibartSymbol = " & WertSichSymbol & ")"
                        Else
                            WhereKomponente = " AND (SubVersandAdrNr IS NULL) AND (SubEzeinzugKz = 1 or SubBnVorschreibArtSymbol = 1 or  SubBnVorschreibartSymbol = " & WertSichSymbol & ")"
                        End If
                End Select

            End If


            'Die Variable für die Selection setzen
            BeAuswahl.SelectKlausel = "SELECT BeObjNr,BeBeNr,SubBnBezugsdatum,BeTypus,BeArt,BeStrasse,BeTuerNr,BePlz,BeOrt,BeBlock,BeStiege,BeStock,BeNationalitätSymb,BeRestguth,SubBNUID,SubBnSubBnNr,SubBnAnredeSymbol,SubBnMahnKz,SubBnName,SubBnName2,SubBnMwstProzent,SubBnMwstAusweis,SubBnAuszugsDatum,SubBnVorschreibArtSymbol,bn.SubVersAdrNr AS SubVersandAdrNr, bn.SubAdrNr AS SubAdressNummer, SubVersandName,SubVersandName2,SubVersandStrasse,SubVersandTuerNr,SubVersandPlz,SubVersandOrt,SubVersandBlock,SubVersandStiege, SubVersandStock,SubVersandNationalitätSymb,SubEzEinzugKz,SubEzIBAN,SubEzBIC " & FromKomponente
            BeAuswahl.ZusatzParameter = WhereKomponente
            ' Sorting by object, unit and sub-tenant number keeps each unit's rows together.
            BeAuswahl.OrderParamter = " ORDER BY BeObjNr, BeBenr, SubBnSubBnNr"
        Catch ex As Exception
            err.ProgrammName = "frmZahlscheinDruck, in ParameterErzeugenSubBn"
            err.VbStandardFehler(ex)
        End Try
    End Sub
End Class
