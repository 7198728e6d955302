' Validates one fixed-width booking record field by field and, for a tenant-balance entry, writes
' the booking and its running number to the database. BuchungsGesamtPrüfungen parses the record
' into the shared PrüfBu* fields and looks up the accounts it names. It routes every problem
' through FehlerMeldung, whose OK/Cancel dialog decides whether checking goes on or
' VerarbAbgebrochen stops it. BestandnehmerEchtverbuchen later reads those same PrüfBu* fields, so
' a record must be checked before it is posted. Posting first advances the counter row in
' BestandnehmerSalden through BsSelect, then adds the booking row with that number, then optional
' discount bookings and a summary booking.
Option Strict Off
Option Explicit On

Imports GlobalePropertiesdll.GlobaleProps
Imports hvwAllgError.err
Imports hvwAllgRechnen.rechnen
Imports hvdbCon.dbCon
Imports hvdbCon.dbDef
Imports InpFeld.CtlInptFeld
Imports hvAuswahlHilfen.clsAuswahlhilfen
Imports combit.ListLabel24
Imports quariRa.FzGeneralFunktionen.funktionen

Partial Public Class clsStanBu

    ''' <summary>
    ''' Field positions read below (1-based, as Mid counts): 1-5 object number, 6-11 account, 12-17
    ''' date as YYMMDD, 18-22 receipt, 23-33 amount in cents, 34 sign, 35 debit/credit letter, 36-46
    ''' VAT amount in cents, 47 its sign, 48-49 VAT percent, 50-52 text number, 53-82 short text,
    ''' 83-88 counter account, 89-93 discount percent, 99-100 booking type, 101-260 two long texts.
    ''' Returns True only on reaching the end; a message confirmed with OK lets checking continue,
    ''' so True can follow reported errors, which stay visible through FehlerEingetreten.
    ''' </summary>
    Function BuchungsGesamtPrüfungen(ByVal BuchungsInputSatz As String, Optional ByVal pruefJahr As Integer = 0) As Boolean

        Try

            ' A year passed in fills PrüfBuJJJJ only when none is set yet; that year is named in
            ' the account-master messages below.
            If PrüfBuJJJJ = 0 And pruefJahr > 0 Then
                PrüfBuJJJJ = pruefJahr
            End If
            Fehler = False

            ' Lets the UI process pending events before checking; a run already cancelled returns
            ' False at once without touching any field.
            Application.DoEvents()
            If VerarbAbgebrochen Then
                Exit Function
            End If

            If AuswahlArt = EAuswahlArt.HBÜberw Then
                If EingabeVerbuchungsDatum > DateValue("01.01.1900") Then
                    BuDatumPrüfung(BuchungsInputSatz)
                Else
                    BuDatumPrüfung(BuchungsInputSatz)
                End If
            Else
                BuDatumPrüfung(BuchungsInputSatz)
            End If
            ' FehlerEingetreten is set by every FehlerMeldung and is not cleared in this method,
            ' so a date message ends the checks here with False even when the user confirmed it
            ' with OK. An exception from a non-numeric month or day in BuDatumPrüfung lands in
            ' this method's Catch.
            If FehlerEingetreten Then
                BuchungsGesamtPrüfungen = False
                Exit Function
            End If

            Fehler = False
            If Not IsNumeric(Mid(BuchungsInputSatz, 1, 5)) Then
                FehlerMeldung("Nicht numerischer Wert in Buchungs-Objektnummer")
                If VerarbAbgebrochen Then
                    BuchungsGesamtPrüfungen = False
                    Exit Function
                End If
            End If
            PrüfBuObnr = CInt(Mid(BuchungsInputSatz, 1, 5))
            If PrüfBuObnr = 0 Then : PrüfBuObnr = PrüfBuObnr : End If

            If SlohnBuchen And PrüfBuObnr = 0 Then
            End If


            ' Object 0 skips the object-master check, and so does a record whose positions 73-75,
            ' inside the short text, read "DN:". OOSelectKonto reports a missing object through
            ' Fehler, which was cleared just before.
            If PrüfBuObnr > 0 Then
                If Mid(BuchungsInputSatz, 73, 3) = "DN:" Then
                Else

                    OOSelectKonto()
                    If Fehler Then
                        FehlerMeldung("Buchungs-Objektnummer: " & PrüfBuObnr & " nicht im Objektstamm existent")
                        If VerarbAbgebrochen Then
                            BuchungsGesamtPrüfungen = False
                            Exit Function
                        End If
                    End If
                End If
            End If

            Fehler = False
            ' The two-character type picks the lookup: "4 " checks a creditor in the address
            ' master, "7 " checks no account, and anything else checks the chart of accounts for
            ' year PrüfBuJJJJ.
            PrüfBuArt = Mid(BuchungsInputSatz, 99, 2)
            Select Case PrüfBuArt
                Case "4 "
                    PrüfBuKoNr1 = Mid(BuchungsInputSatz, 6, 6)

                    ' An unknown creditor leaves PrüfKontoTypus at 0, which also lets the
                    ' object-account checks below pass.
                    AdSelect(PrüfBuKoNr1, 2)
                    If AdExistent Then
                        PrüfKontoTypus = AdData.Rows(0).Item("AdKontoTypus")
                    Else
                        FehlerMeldung("Objektnummer: " & PrüfBuObnr & " ,Buchungs-Art: " & PrüfBuArt & ", Buchungs-Kreditorennummer: " & PrüfBuKoNr1 & " im Kreditoren-Stamm nicht existent")
                        PrüfKontoUstKtoNr = Nothing
                        PrüfKontoTypus = 0
                        If VerarbAbgebrochen Then
                            BuchungsGesamtPrüfungen = False
                            Exit Function
                        End If
                    End If

                    Fehler = False
                    ' Type 1 marks an object account, which needs a nonzero object number.
                    If PrüfKontoTypus = 1 Then
                        If PrüfBuObnr = 0 Then
                            FehlerMeldung("Objekt-Nr Null ist ungültig, da Buchungs-KreditorenNr: " & PrüfBuKoNr1 & " im Kreditoren-Stamm als Objektkonto definiert ist")
                            If VerarbAbgebrochen Then
                                BuchungsGesamtPrüfungen = False
                                Exit Function
                            End If
                        End If
                    End If

                    Fehler = False
                    ' The creditor collecting account comes from the object's ObjBuKonto5 for
                    ' object-account creditors and from MandKreditSammelKoNr in MaData otherwise.
                    ' Either way the result lands in KreditorenSammelKontoNr.
                    If PrüfKontoTypus = 1 Then
                        ' Loads OoData for this object number. A blank or all-zero ObjBuKonto5,
                        ' or an object that cannot be loaded, counts as undefined.
                        If PrüfBuObnr > 0 Then OOSelectKonto() Else Fehler = True
                        Dim ObjBuKonto5 As Object = If(Fehler OrElse OoData.Rows.Count = 0, DBNull.Value, OoData.Rows(0).Item("ObjBuKonto5"))
                        If IsDBNull(ObjBuKonto5) OrElse (ObjBuKonto5 = Nothing Or ObjBuKonto5 = "0000" Or ObjBuKonto5 = "00000" Or ObjBuKonto5 = "000000") Then
                            FehlerMeldung("Objektnr: " & PrüfBuObnr & vbNewLine &
                                          "Kreditoren-Nr: " & PrüfBuKoNr1 & vbNewLine &
                                          "Objekt-KreditorenSammelkonto ist nicht definiert")
                            If VerarbAbgebrochen Then
                                BuchungsGesamtPrüfungen = False
                                Exit Function
                            End If
                        Else
                            KreditorenSammelKontoNr = ObjBuKonto5
                        End If
                    Else
                        ' MaData must hold at least one row here; a DBNull or "0000" value counts
                        ' as undefined and is reported.
                        With MaData.Rows(0)
                            If IsDBNull(.Item("MandKreditSammelKoNr")) Then
                                KreditorenSammelKontoNr = Nothing
                            Else
                                KreditorenSammelKontoNr = Trim(.Item("MandKreditSammelKoNr"))

                                If KreditorenSammelKontoNr = "0000" Then
                                    KreditorenSammelKontoNr = Nothing
                                End If


                            End If

                            If KreditorenSammelKontoNr = Nothing Then
                                Fehler = False
                                FehlerMeldung("Kreditoren-Nr: " & PrüfBuKoNr1 & vbNewLine &
                                               "Kanzlei-KreditorenSammelkonto ist nicht definiert")
                                If VerarbAbgebrochen Then
                                    BuchungsGesamtPrüfungen = False
                                    Exit Function
                                End If
                            Else
                                KreditorenSammelKontoNr = RTrim(.Item("MandKreditSammelKoNr"))
                                If KreditorenSammelKontoNr = "0000" Then
                                    KreditorenSammelKontoNr = Nothing
                                End If
                            End If

                        End With
                    End If

                ' Type "7 " skips the account lookup. PrüfKontoUstKtoNr and PrüfKontoTypus are
                ' cleared on this path.
                Case "7 "
                    PrüfKontoUstKtoNr = Nothing
                    PrüfKontoTypus = 0
                Case Else
                    PrüfBuKoNr1 = Mid(BuchungsInputSatz, 6, 6)

                    KKSelect(PrüfBuKoNr1)
                    If KkExistent Then
                        ' Trailing blanks are cut and "0000" means no VAT account, so
                        ' PrüfKontoUstKtoNr ends up Nothing when the account defines none.
                        PrüfKontoUstKtoNr = RTrim(KkData.Rows(0).Item("KontoUstKtoNr"))
                        If PrüfKontoUstKtoNr = "0000" Then
                            PrüfKontoUstKtoNr = Nothing
                        End If
                        PrüfKontoTypus = KkData.Rows(0).Item("KontoTypus")
                    Else
                        FehlerMeldung("Objektnummer: " & PrüfBuObnr & " ,Buchungs-Art: " & PrüfBuArt & ", Buchungs-Kontonummer: " & PrüfBuKoNr1 & " im Kontenstamm: " & PrüfBuJJJJ & " nicht existent")
                        PrüfKontoUstKtoNr = Nothing
                        PrüfKontoTypus = 0
                        If VerarbAbgebrochen Then
                            BuchungsGesamtPrüfungen = False
                            Exit Function
                        End If
                    End If

                    Fehler = False
                    ' On this path any type above 0, not only 1, demands a nonzero object number.
                    If PrüfKontoTypus > 0 Then
                        If PrüfBuObnr = 0 Then
                            FehlerMeldung("Objekt-Nr Null ist ungültig, da Buchungs-KontoNr: " & PrüfBuKoNr1 & " im Kontenstamm: " & PrüfBuJJJJ & " als Objektkonto definiert ist")
                            If VerarbAbgebrochen Then
                                BuchungsGesamtPrüfungen = False
                                Exit Function
                            End If
                        End If
                    End If

            End Select

            Fehler = False
            ' Receipt number from positions 18-22, e.g. "00042" gives 42; a non-numeric value is
            ' reported and stored as 0.
            If IsNumeric(Mid(BuchungsInputSatz, 18, 5)) Then
                PrüfBuBeleg = CInt(Mid(BuchungsInputSatz, 18, 5))
            Else
                Fehler = True
                PrüfBuBeleg = 0
            End If
            If Fehler Then
                FehlerMeldung("Nicht numerischer Wert in BuchungsBelegnummer")
                If VerarbAbgebrochen Then
                    BuchungsGesamtPrüfungen = False
                    Exit Function
                End If
            End If

            Fehler = False
            Dim WorkBetrString As String
            ' The amount is read in cents: "00000012345" gives 12345, then 123.45 after the
            ' division by 100. A failed parse leaves 0.
            WorkBetrString = Mid(BuchungsInputSatz, 23, 11)
            If IsNumeric(Mid(BuchungsInputSatz, 23, 11)) Then
                PrüfBuBetr = CDec(Mid(BuchungsInputSatz, 23, 11))
            Else
                Fehler = True
                PrüfBuBetr = 0
            End If
            If Fehler Then
                PrüfBuBetr = 0
                FehlerMeldung("Nicht numerischer Wert in Buchungsbetrag")
                If VerarbAbgebrochen Then
                    BuchungsGesamtPrüfungen = False
                    Exit Function
                End If
            End If
            PrüfBuBetr = PrüfBuBetr / 100

            Fehler = False
            ' Mid returns "" when the record ends before position 34, so a missing sign counts as
            ' plus; "-" turns 123.45 into -123.45.
            PrüfBuBetrVorz = Mid(BuchungsInputSatz, 34, 1)
            Select Case PrüfBuBetrVorz
                Case "-" : PrüfBuBetr = PrüfBuBetr * -1
                Case "+", ""
                Case Else
                    FehlerMeldung("Buchungsbetrag-Vorzeichen: " & PrüfBuBetrVorz & " ist kein gültiges Vorzeichen")
                    If VerarbAbgebrochen Then
                        BuchungsGesamtPrüfungen = False
                        Exit Function
                    End If
            End Select

            Fehler = False
            PrüfBuSH = Mid(BuchungsInputSatz, 35, 1)
            ' Upper-casing also accepts "s" and "h"; PrüfBuSH keeps the upper-case letter.
            PrüfBuSH = UCase(PrüfBuSH)
            If PrüfBuSH = "S" Or PrüfBuSH = "H" Then
            Else
                FehlerMeldung("ungültiges Soll-/Haben-Zeichen: " & PrüfBuSH & " festgestellt")
                If VerarbAbgebrochen Then
                    BuchungsGesamtPrüfungen = False
                    Exit Function
                End If
            End If

            Fehler = False

            ' Same cents rule as the amount: "00000001900" becomes 19.00, and the sign at position
            ' 47 is applied the same way.
            If IsNumeric(Mid(BuchungsInputSatz, 36, 11)) Then
                PrüfBuUstBetr = CDec(Mid(BuchungsInputSatz, 36, 11))
            Else
                Fehler = True
                PrüfBuUstBetr = 0
            End If
            If Fehler Then
                PrüfBuUstBetr = 0
                FehlerMeldung("Nicht numerischer Wert in Ustbetrag")
                If VerarbAbgebrochen Then
                    BuchungsGesamtPrüfungen = False
                    Exit Function
                End If
            End If
            PrüfBuUstBetr = PrüfBuUstBetr / 100

            PrüfBuUstBetrVorz = Mid(BuchungsInputSatz, 47, 1)

            Select Case PrüfBuUstBetrVorz

                Case "-" : PrüfBuUstBetr = PrüfBuUstBetr * -1

                Case "+", ""
                Case Else
                    FehlerMeldung("Ustbetrag-Vorzeichen: " & PrüfBuUstBetrVorz & " ist kein gültiges Vorzeichen")
                    If VerarbAbgebrochen Then
                        BuchungsGesamtPrüfungen = False
                        Exit Function
                    End If
            End Select

            If PrüfBuUstBetr <> 0 Then
                ' PrüfBuArt is a string; with Option Strict Off it is converted to a number for
                ' this comparison, so types "4 " and "5 " match and a VAT amount on them is
                ' reported.
                If PrüfBuArt = 4.0 Or PrüfBuArt = 5.0 Then
                    FehlerMeldung("Buchungsbetrag: " & PrüfBuBetr & vbNewLine &
                                  "UstBetrag " & PrüfBuUstBetr & " bei Buchungsart Kreditoren/Debitoren festgestellt- jedoch nicht möglich" & vbNewLine &
                                  "Wahrscheinlich wurde beim Überweisungserfassen in nachhinein von ""Sachkonto"" auf ""Kreditorenkonto"" geändert." & vbNewLine &
                                  "Kontrolle und Korrekturmaßnahme erforderlich (es könnte sein, daß der Buchungsbetrag bei dieser Fehlerart zu niedrig ist und der Ustbetrag zum Buchungsbetrag hinzuaddiert werden muß - der Ustbetrag selbst auf Null gestellt werden muß).")
                    If VerarbAbgebrochen Then
                        BuchungsGesamtPrüfungen = False
                        Exit Function
                    End If

                End If
            End If


            ' A VAT amount needs a VAT account on the booking account; that VAT account's type
            ' then replaces PrüfKontoTypus and gets the same object-number check.
            If PrüfBuUstBetr <> 0 Then
                Fehler = False
                If PrüfKontoUstKtoNr = Nothing Then
                    PrüfKontoTypus = 0
                    FehlerMeldung("Konto-Nr: " & PrüfBuKoNr1 & vbNewLine &
                                  "Objekt-Nr: " & PrüfBuObnr & vbNewLine &
                                  "Buchungsbetrag: " & PrüfBuBetr & vbNewLine &
                                  "Ustbetrag: " & PrüfBuUstBetr & vbNewLine &
                                  "Ustbetrag ist vorhanden, jedoch zur Konto-Nr fehlt die Definition einer Ust-Kontonummer im Kontenstamm " & PrüfBuJJJJ)
                    PrüfKontoTypus = 0
                    If VerarbAbgebrochen Then
                        BuchungsGesamtPrüfungen = False
                        Exit Function
                    End If
                Else
                    KKSelect(PrüfKontoUstKtoNr)
                    If KkExistent Then
                        PrüfKontoTypus = KkData.Rows(0).Item("KontoTypus")
                    Else
                        FehlerMeldung("KontoUst-Kontonummer: " & PrüfKontoUstKtoNr & " im Kontenstamm: " & PrüfBuJJJJ & " nicht existent")
                        PrüfKontoTypus = 0
                        If VerarbAbgebrochen Then
                            BuchungsGesamtPrüfungen = False
                            Exit Function
                        End If
                    End If

                End If
                Fehler = False
                If PrüfKontoTypus = 1 Then
                    If PrüfBuObnr = 0 Then
                        FehlerMeldung("Objekt-Nr Null ist ungültig, da KontoUst-KontoNr: " & PrüfKontoUstKtoNr & " im Kontenstamm: " & PrüfBuJJJJ & " als Objektkonto definiert ist")
                        If VerarbAbgebrochen Then
                            BuchungsGesamtPrüfungen = False
                            Exit Function
                        End If
                    End If
                End If

            End If

            Fehler = False
            ' Two-digit VAT percent, e.g. "19" gives 19; further down only whether it is above 0
            ' matters.
            If IsNumeric(Mid(BuchungsInputSatz, 48, 2)) Then
                PrüfBuUstProz = CDec(Mid(BuchungsInputSatz, 48, 2))
            Else
                Fehler = True
                PrüfBuUstProz = 0
            End If
            If Fehler Then
                FehlerMeldung("Nicht numerischer Wert in UstProzent")
                If VerarbAbgebrochen Then
                    BuchungsGesamtPrüfungen = False
                    Exit Function
                End If
            End If

            ' Text number and short text are taken as they stand, without checks.
            PrüfBuTextNr = Mid(BuchungsInputSatz, 50, 3)
            Fehler = False
            PrüfBuText_kurz = Mid(BuchungsInputSatz, 53, 30)

            Fehler = False

            PrüfBuKoNr2 = Mid(BuchungsInputSatz, 83, 6)
            ' No counter-account lookup happens when counter bookings are switched off or the
            ' field holds a placeholder ("DIVK", "DIVKTN" or zeros); PrüfKontoTypus 0 then lets
            ' the object check below pass.
            If Not GegenbuchungenZuGenerieren Or Trim(PrüfBuKoNr2) = "DIVK" Or PrüfBuKoNr2 = "DIVKTN" Or
               PrüfBuKoNr2 = "0000" Or PrüfBuKoNr2 = "00000" Or PrüfBuKoNr2 = "000000" Then
                PrüfKontoTypus = 0

            Else

                KKSelect(PrüfBuKoNr2)
                If KkExistent Then

                    PrüfKontoTypus = KkData.Rows(0).Item("KontoTypus")
                Else
                    FehlerMeldung("Buchungs-GegenKontonummer: " & PrüfBuKoNr2 & " im Kontenstamm: " & PrüfBuJJJJ & " nicht existent")
                    PrüfKontoTypus = 0
                    If VerarbAbgebrochen Then
                        BuchungsGesamtPrüfungen = False
                        Exit Function
                    End If
                End If
            End If



            Fehler = False
            ' PrüfKontoTypus now holds the counter account's type, so this check is about the
            ' counter account, not the booking account.
            If PrüfKontoTypus = 1 Then
                If PrüfBuObnr = 0 Then
                    FehlerMeldung("Objekt-Nr Null ist ungültig, da Gegenbuchungs-KontoNr: " & PrüfBuKoNr2 & " im Kontenstamm: " & PrüfBuJJJJ & " als Objektkonto definiert ist")
                    If VerarbAbgebrochen Then
                        BuchungsGesamtPrüfungen = False
                        Exit Function
                    End If
                End If
            End If

            Fehler = False
            ' Discount percent from positions 89-93; it is divided by 100 only after the checks,
            ' so "00250" is 250 while tested for > 0 and 2.5 afterwards.
            If IsNumeric(Mid(BuchungsInputSatz, 89, 5)) Then
                PrüfSktoProz = CDec(Mid(BuchungsInputSatz, 89, 5))
            Else
                Fehler = True
                PrüfSktoProz = 0
            End If
            If Fehler Then
                PrüfSktoProz = 0
                FehlerMeldung("Nicht numerischer Wert in SkontoProzent")
                If VerarbAbgebrochen Then
                    BuchungsGesamtPrüfungen = False
                    Exit Function
                End If
            End If

            ' Runs before the next check, which reads SkontoKontoUstKto and AeSkontoKontoNr; a
            ' cancel raised inside it ends the checks.
            SkontoKontoPrüfEntnahme()
            If VerarbAbgebrochen Then
                BuchungsGesamtPrüfungen = False
                Exit Function
            End If


            ' A discount on a booking that carries a VAT percent needs a VAT account on the
            ' discount account.
            If PrüfSktoProz > 0 And PrüfBuUstProz > 0 Then
                If SkontoKontoUstKto = Nothing Then
                    FehlerMeldung("SkontoKonto: " & AeSkontoKontoNr & " hat im Kontenstamm keine Ustkontonummer definiert, in der Buchung ist jedoch ein Ust-Prozentsatz enthalten." & vbNewLine & vbNewLine &
                                  "Definieren Sie ein im Konten-Stamm im SkontoKonto eine Ust-Kontonummer.")
                    If VerarbAbgebrochen Then
                        BuchungsGesamtPrüfungen = False
                        Exit Function
                    End If
                End If
            End If

            PrüfSktoProz = PrüfSktoProz / 100

            ' A short text of just "@" means the real texts are the two 80-character blocks at
            ' 101-180 and 181-260, trailing blanks removed; otherwise both long texts are cleared
            ' so none carries over from an earlier record.
            If RTrim(PrüfBuText_kurz) = "@" Then
                PrüfBuText1_lang = RTrim(Mid(BuchungsInputSatz, 101, 80))
                PrüfBuText2_lang = RTrim(Mid(BuchungsInputSatz, 181, 80))
            Else
                PrüfBuText1_lang = Nothing
                PrüfBuText2_lang = Nothing
            End If

            BuchungsGesamtPrüfungen = True

        Catch ex As Exception

            ' Any exception marks the record as failed and cancels the whole run, so callers see
            ' VerarbAbgebrochen just as if the user had pressed Cancel.
            ProgrammName = "clsStanBu, in BuchungsGesamtPrüfungen"
            VbStandardFehler(ex)
            Fehler = True
            FehlerEingetreten = True
            VerarbAbgebrochen = True

            BuchungsGesamtPrüfungen = False
        End Try


    End Function

    ''' <summary>
    ''' Builds PrüfBuDatum as "DD.MM.YYYY" from positions 12-17. A two-digit year below 31 maps to
    ''' 20xx, otherwise 19xx: "25" gives 2025 and "95" gives 1995. A non-numeric year is reported
    ''' and treated as "00", i.e. 2000. Month must be 1-12 and day 1-31, then IsDate has the final
    ''' say on the whole date. After a confirmed message the date is still stored; a non-numeric
    ''' month or day makes CInt throw, and this method does not catch it.
    ''' </summary>
    Private Sub BuDatumPrüfung(ByVal BuchungsInputSatz As String)

        Dim FehlerTextPr As String
        Dim WorkInputJJ As String
        WorkInputJJ = Mid(BuchungsInputSatz, 12, 2)
        If IsNumeric(WorkInputJJ) = False Then
            FehlerTextPr = "Nicht numerischer Wert in BuchungsJahr"
            WorkInputJJ = 0
            FehlerMeldung(FehlerTextPr)
            If VerarbAbgebrochen Then
                Exit Sub
            End If
        End If
        Dim WorkInputMM As String = Format(CInt(WorkInputJJ), "00")
        If WorkInputJJ < 31 Then
            WorkInputMM = 20 & WorkInputMM
        Else
            WorkInputMM = 19 & WorkInputMM
        End If

        Dim WorkBuMon As String
        WorkBuMon = Mid(BuchungsInputSatz, 14, 2)
        If CInt(WorkBuMon) > 0 And CInt(WorkBuMon) < 13 Then
        Else
            FehlerTextPr = "ungültiger Buchungsmonat: " & WorkBuMon & " in Buchung festgestellt"
            FehlerMeldung(FehlerTextPr)
            If VerarbAbgebrochen Then
                Exit Sub
            End If
        End If

        Dim WorkBuTag As String
        WorkBuTag = Mid(BuchungsInputSatz, 16, 2)
        If CInt(WorkBuTag) > 0 And CInt(WorkBuTag) < 32 Then
        Else
            FehlerTextPr = "ungültiger Buchungstag: " & WorkBuTag & " in Buchung festgestellt"
            FehlerMeldung(FehlerTextPr)
            If VerarbAbgebrochen Then
                Exit Sub
            End If
        End If

        If IsDate(WorkBuTag & "." & WorkBuMon & "." & WorkInputMM) Then
        Else
            FehlerTextPr = "Ungültiges Datum: " & WorkBuTag & "." & WorkBuMon & "." & WorkInputMM & " in Buchung festgestellt"
            FehlerMeldung(FehlerTextPr)
            If VerarbAbgebrochen Then
                Exit Sub
            End If
        End If
        PrüfBuDatum = WorkBuTag & "." & WorkBuMon & "." & WorkInputMM

    End Sub

    ''' <summary>
    ''' Central error path for all checks: it always sets FehlerEingetreten and shows the text with
    ''' OK and Cancel. Only Cancel sets VerarbAbgebrochen, which callers test after each message to
    ''' stop. Neither flag is reset here.
    ''' </summary>
    Private Sub FehlerMeldung(ByVal MeldungsText As String)
        FehlerEingetreten = True

        If MsgBox(MeldungsText, MsgBoxStyle.OkCancel, "Fehler bei Buchungsprüfung") = vbCancel Then
            VerarbAbgebrochen = True
        End If

    End Sub


    ''' <summary>
    ''' Posts one checked record as a tenant-balance booking; the PrüfBu* fields must already hold
    ''' this record's values from BuchungsGesamtPrüfungen. Errors are caught and signalled only
    ''' through Fehler.
    ''' </summary>
    Private Sub BestandnehmerEchtverbuchen(ByVal BuchungsInputSatz As String)
        Dim SelectObNr As String
        Try

            ' SammelbuBetr restarts at 0 so the summary booking at the end carries only this
            ' record's amount.
            SammelbuBetr = 0

            Sach_Debitoren_Gleichteil(BuchungsInputSatz)

            ' After Sach_Debitoren_Gleichteil, BuchKontoNr is split into a four-character and a
            ' two-character key part, e.g. "123401" gives "1234" and "01"; a shorter value makes
            ' Substring throw into the Catch.
            Dim SelectBeNr As String = BuchKontoNr.Substring(0, 4)
            Dim SelectBnNr As String = BuchKontoNr.Substring(4, 2)

            UstKontoNr = Nothing

            ' The first record of a run draws a journal number; later ones keep it and only raise
            ' the placement number by one. Clearing DbKbSelectDurchgeführt makes BbSelect reload
            ' before the first write.
            If JournalNrBereitsEntnommen = True Then
                JournalPlazierungNr += 1
            Else
                BbChkSelect() : DbKbSelectDurchgeführt = False
                If VerarbAbgebrochen Then
                    Exit Sub
                End If

                MaData = funktionen.MandSelect(Info) : BuSelect()
                JournalNrEntnehmen()
            End If


            '***** BS : BestandnehmerSaldo fortschreiben
            SelectObNr = PrüfBuObnr.ToString()
            ' Fehler is saved and cleared so only a failure inside BsSelect stops the posting
            ' here; on success the earlier value is restored.
            Dim BsFehlerVorher As Boolean = Fehler : Fehler = False
            BsSelect(SelectObNr, SelectBeNr, SelectBnNr)
            If Fehler Then
                Exit Sub
            End If
            Fehler = BsFehlerVorher
            ' The last counter row's BsBuNr is raised by one and becomes the booking's number,
            ' e.g. 7 becomes 8; a tenant with no row yet gets a new row starting at 1. The counter
            ' is saved before the booking row is written.
            If BsExistent Then


                With BsData.Rows(BsData.Rows.Count - 1)
                    .Item("BsBuNr") = .Item("BsBuNr") + 1
                    NeueBuNr = .Item("BsBuNr")
                End With
            Else
                Dim BsBsDr As DataRow
                BsBsDr = BsData.NewRow
                With BsBsDr
                    .Item("BsObjNr") = SelectObNr
                    .Item("BsBeNr") = SelectBeNr
                    .Item("BsBnNr") = SelectBnNr
                    .Item("BsBuNr") = 1
                    NeueBuNr = 1
                End With
                BsData.Rows.Add(BsBsDr)
            End If
            BsCon.update()
            System.Windows.Forms.Application.DoEvents()

            '***** buchung : Buchung schreiben
            If Not DbKbSelectDurchgeführt Then
                DbKbSelectDurchgeführt = True
                BbSelect()
            End If
            With BbData
                Dim BbBbDr As DataRow
                BbBbDr = BbData.NewRow
                InitBB(BbBbDr)
                With BbBbDr
                    .Item("BbObjNr") = SelectObNr
                    .Item("BbBeNr") = SelectBeNr
                    .Item("BbBnNr") = SelectBnNr
                    .Item("BbDatum") = PrüfBuDatum
                    .Item("BbBelegNr") = PrüfBuBeleg
                    .Item("BbRechNr") = PrüfBuRechNr
                    .Item("BbNr") = NeueBuNr
                    ' The stored amount is net of the discount, e.g. 100.00 minus 2.00 gives
                    ' 98.00, and SammelbuBetr keeps that figure for the summary booking.
                    .Item("BbBetrag") = PrüfBuBetr - SkontoBetr
                    SammelbuBetr = .Item("BbBetrag")
                    .Item("BbSH") = PrüfBuSH
                    .Item("BbText1") = PrüfBuText1_lang
                    .Item("BbText2") = PrüfBuText2_lang
                    .Item("BbGegKontoNr") = BuchGegKontoNr
                    .Item("BbJournalNr") = BuchJournalNr
                    .Item("BbJournalPlazierungNr") = JournalPlazierungNr

                    ' Credit "H" stores +1 and any other letter -1; the checks allowed only "S" or
                    ' "H".
                    If .Item("BbSH") = "H" Then
                        .Item("BbSHVorzeichen") = 1
                    Else
                        .Item("BbSHVorzeichen") = -1
                    End If

                    .Item("BbAusglCode") = Nothing

                    ' The type is read again from positions 99-100 of the record rather than taken
                    ' from the shared field.
                    PrüfBuArt = Mid(BuchungsInputSatz, 99, 2)
                    .Item("BbArt") = PrüfBuArt
                    .Item("BbNettoZahlung") = 0

                    .Item("BbVorstBetrag") = PrüfBuUstBetr

                End With
                BbData.Rows.Add(BbBbDr)
                BbCon.update()
                System.Windows.Forms.Application.DoEvents()
            End With

            ' OoData is reloaded for PrüfBuObnr to get the object's collecting account
            ' ObjBuKonto1; an object without a row throws into the Catch.
            OOSelectKonto()
            BnSammelKontoNr = OoData.Rows(0).Item("ObjBuKonto1")

            ' Discount bookings are written only when a percent was given and generation is on:
            ' creditor, income, then VAT, the last only for a nonzero discount VAT amount.
            If PrüfSktoProz > 0 Then
                If SkontobuchungenZuGenerieren Then
                    SkontoKreditorenbuchungGenerieren(BuchungsInputSatz)

                    SkontoErtragsbuchungGenerieren(BuchungsInputSatz)

                    If SkontoMwstBetr <> 0 Then
                        SkontoUstbuchungGenerieren(BuchungsInputSatz)
                    End If

                End If
            End If

            ' The summary booking comes last, after SammelbuBetr and BnSammelKontoNr have been
            ' set.
            BB_SammelBuchungAusgeben(SelectObNr)


        Catch ex As Exception

            ProgrammName = "clsStanBu, in BestandnehmerEchtverbuchen"
            VbStandardFehler(ex)
            Fehler = True
        End Try
    End Sub

    ''' <summary>
    ''' Loads the counter rows for the object and both key parts into BsData and sets BsExistent
    ''' when any row is found. Each key goes through CLng, so "0012" becomes 12 in the query, and a
    ''' non-numeric part throws, which is caught here and turned into Fehler = True.
    ''' </summary>
    Private Sub BsSelect(ByVal SelectObNr As String, ByVal SelectBeNr As String, ByVal SelectBnNr As String)
        Try


            BsExistent = False
            BsData = BsCon.abfrageAusführen("SELECT * FROM BestandnehmerSalden WHERE BsObjNr = " & CLng(SelectObNr) &
                                                               " AND BsBeNr = " & CLng(SelectBeNr) &
                                                               " AND BsBnNr = " & CLng(SelectBnNr))
            With BsData.Rows

                If .Count > 0 Then
                    BsExistent = True
                End If

            End With
        Catch ex As Exception

            ProgrammName = "clsStanBu, in BsSelect"
            VbStandardFehler(ex)
            Fehler = True
        End Try
    End Sub

End Class
