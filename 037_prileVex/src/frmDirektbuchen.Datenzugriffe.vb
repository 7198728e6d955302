Imports hvwDbAccessor
Imports quariRa
Imports JetOleDb
Imports hvwAllgError
Imports hvwAllgError.err
Imports quariRa.DbModelller

Partial Public Class frmDirektbuchen
    Inherits quariRa.hvwStandardForm
    Implements IMessageFilter

#Region "<Eigenschaften>"


#End Region

#Region "<Konstruktor / Destruktor>"


#End Region


#Region "<Methoden>"

#Region "<DB-Operations>"


#Region "<Init>"
    ''' <summary>
    ''' Loads the general settings named in one query and mirrors each one into a form field and its
    ''' control. A setting with no row is created through NeueAllgEinstellung with its default, and
    ''' the form takes that default. Any exception, including a conversion failure on a stored
    ''' value, is reported in the handler, and the settings after it stay unread.
    ''' </summary>
    Private Sub AESelect_NEU()
        Dim R As DataRow

        Try
            Dim dtDaten As DataTable = dbMandant.GetDatenAsDataTable("SELECT * FROM AllgEinstellungen WHERE AllgEinstNr = 168 OR AllgEinstNr = 169 OR AllgEinstNr = 170 OR AllgEinstNr = 171 OR AllgEinstNr = 372 OR AllgEinstNr = 373 OR AllgEinstNr = 411  OR AllgEinstNr = 444 OR AllgEinstNr = 445")
            ' Keying the table on AllgEinstNr lets each Rows.Find below look up a setting by its
            ' number. Find returns Nothing when that setting has no row.
            dtDaten.PrimaryKey = {dtDaten.Columns("AllgEinstNr")}

            With dtDaten
                R = .Rows.Find(168)                                                        'Bu Kontensalden anzeigen
                If R Is Nothing Then
                    NeueAllgEinstellung(168, 1, "Bu Kontensalden anzeigen (0=Nein,1=Ja)")
                    cmbKtnSaldenAnzeigen.SelectedIndex = 1
                    KtnSaldenAnzeigen = True
                Else
                    ' Only a stored 1 turns the balance display on. 0 or any other value selects
                    ' index 0 and turns it off.
                    If R("AllgEinstWert") = 1 Then
                        cmbKtnSaldenAnzeigen.SelectedIndex = 1
                        KtnSaldenAnzeigen = True
                    Else
                        cmbKtnSaldenAnzeigen.SelectedIndex = 0
                        KtnSaldenAnzeigen = False
                    End If
                End If

                R = .Rows.Find(169)                                                        'Bu BackFarbe
                If R Is Nothing Then
                    NeueAllgEinstellung(169, 0, "Bu BackFarbe (0=hellgrün,1=grau)")
                    Me.BackColor = Color.LightGreen
                Else
                    ' A stored 0 gives light green, and every other value gives gray.
                    If R("AllgEinstWert") = 0 Then
                        Me.BackColor = Color.LightGreen
                    Else
                        Me.BackColor = Color.Gainsboro
                    End If
                End If

                R = .Rows.Find(170)                                                        'BuUstbu Einzelbu
                ' The stored value is not read. Whether or not the row exists, the combo is set to
                ' index 1 and single VAT entries are switched on.
                If R Is Nothing Then NeueAllgEinstellung(170, 1, "BuUstbu Einzelbu (0=Sammelbu,1=Einzelbu)")
                cmbBuUstbu.SelectedIndex = 1
                BuUstbuEinzelAuszugeben = True

                ' Überweis starts False and becomes True only when transfers are enabled in Info
                ' and setting 171 is 1. A missing row counts as 1, because it is created with that
                ' default.
                R = .Rows.Find(171)                                                        'Bu Kredit ReEingang Überw.Autom.
                Überweis = False
                ' The label reflects only whether transfers are enabled in Info. Setting 171 plays
                ' no part in it.
                If Info.Überweisungen Then
                    lblÜberwAutomatik.Text = "ja"
                Else
                    lblÜberwAutomatik.Text = "nein"
                End If

                If R Is Nothing Then
                    NeueAllgEinstellung(171, 1, "Bu Kredit ReEingang Überw.Autom.JN (0=nein,1=ja)")
                    cmbKrReEingÜbAutomJN.SelectedIndex = 1
                    If Info.Überweisungen Then Überweis = True
                Else
                    ' The stored value is used directly as the combo index, so it must be a valid
                    ' index. An out-of-range value throws, and the method ends in the handler.
                    cmbKrReEingÜbAutomJN.SelectedIndex = CInt(R("AllgEinstWert"))
                    If R("AllgEinstWert") = 1 And Info.Überweisungen Then Überweis = True
                End If
                If Info.Überweisungen Then
                    lblÜberwAutomatik.Text = "ja"
                Else
                    lblÜberwAutomatik.Text = "nein"
                End If
                R = .Rows.Find(372)                                                        'Bu Text aus Geg-Buchung auto.übernehmen
                If R Is Nothing Then
                    NeueAllgEinstellung(372, 0, "Bu Text aus Geg-Buchung auto.übernehmen (0=nein,1=ja)")
                    BuchungsTextAuto = False
                    optBuchungsTextauto.Checked = False
                Else
                    ' A stored value that compares equal to True switches automatic text takeover
                    ' on, for both the field and the option. Anything else leaves both off.
                    If R("AllgEinstWert") = True Then
                        BuchungsTextAuto = True
                        optBuchungsTextauto.Checked = True
                    Else
                        BuchungsTextAuto = False
                        optBuchungsTextauto.Checked = False
                    End If
                End If

                R = .Rows.Find(373)                                                        'Objnr aus Geg-Buchung auto.übernehmen
                If R Is Nothing Then
                    NeueAllgEinstellung(373, 0, "Objnr aus Geg-Buchung auto.übernehmen (0=nein,1=ja)")
                    ObjNrAuto = False
                    optObjNrAuto.Checked = False
                Else
                    ' Same rule as the text setting: a value equal to True switches automatic
                    ' object-number takeover on, and anything else leaves it off.
                    If R("AllgEinstWert") = True Then
                        ObjNrAuto = True
                        optObjNrAuto.Checked = True
                    Else
                        ObjNrAuto = False
                        optObjNrAuto.Checked = False
                    End If
                End If


                R = .Rows.Find(444)                                                        'Warnung ab Mahnstufe
                If R Is Nothing Then
                    NeueAllgEinstellung(444, 0, "Warnung ab Mahnstufe")
                    WarnungMahn = False
                    chck_Mahnstufe.Checked = False
                    inpMahnstufe.Enabled = False
                Else
                    ' Only a stored 1 enables the reminder-level warning and the level input box.
                    ' Other values disable both.
                    If R("AllgEinstWert") = 1 Then
                        WarnungMahn = True
                        chck_Mahnstufe.Checked = True
                        inpMahnstufe.Enabled = True
                    Else
                        WarnungMahn = False
                        chck_Mahnstufe.Checked = False
                        inpMahnstufe.Enabled = False
                    End If
                End If


                ' Setting 445 is read only when the warning is on. Otherwise abMahnstufe and
                ' inpMahnstufe keep whatever they held before this call.
                If WarnungMahn Then
                    R = .Rows.Find(445)                                                        'ab Mahnstufe
                    If R Is Nothing Then
                        NeueAllgEinstellung(445, 0, "ab Mahnstufe")
                        abMahnstufe = 0
                        inpMahnstufe.Text = 0
                    Else
                        ' The value is compared as text with "0". CByte accepts 0 to 255, so a
                        ' larger or non-numeric value throws and is reported in the handler. For
                        ' example, "3" gives abMahnstufe 3 and shows 3 in the box.
                        If R("AllgEinstWert") <> "0" Then
                            abMahnstufe = CByte(R("AllgEinstWert"))
                            inpMahnstufe.Text = R("AllgEinstWert")
                        Else
                            abMahnstufe = 0
                            inpMahnstufe.Text = 0
                        End If
                    End If
                End If

            End With
        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in AESelect_NEU"
            VbStandardFehler(ex)
        End Try
    End Sub


#End Region ' Init

#Region "<WorkspaceDb-Zugriffe>"

    ''' <summary>
    ''' Creates the journal table in the temporary workspace database and reads a view of it into
    ''' JbData, which becomes the grid's data source. Any error, for example a failing CREATE, is
    ''' reported and the function returns False.
    ''' </summary>
    Private Function WorktabelleErstellen() As Boolean
        Try

            ' The key allows a single (E) row and a collective (S) row to share a position number
            ' within one journal. This matters because tenant rows and collective rows draw on
            ' separate position counters. Two rows of the same kind with the same position in one
            ' journal violate the key. The column order here is the order every INSERT value list
            ' must follow.
            dbTmpSpace.ChangeDaten("CREATE TABLE JournalBuchungen(JBuObjNr long, JBuKontoNr  text (10), " & _
                                                              "JBuDatum Date, JBuBelegNr long, JBuNr long, " & _
                                                              "JBuBetrag currency, JBuSH text (1), JBuUstBetrag currency, JBuNettoBetrag currency, JBuText1 text(80), " & _
                                                              "JBuText2 text(80), JBuGegKontoNr text (12), JBuJournalNr long, JBuJournalPlazierungNr long, " & _
                                                              "JBuSHVorzeichen integer, " & _
                                                              "JBuArt text(4), JBuSammelKz text(1), JBuIdentText text(2), JBuAusgabeNr long, JBuDatumLieferungVon date, " & _
                                                              "JBuDatumLieferungBis date, JBuMenge currency, JBuEinheit text (10), " & _
                                                              "JBuBetr2 currency, JBuBetr3 currency, JBuFeld text(5), JBuJournalPlazierungNrSammel long, " & _
                                                              "JBuKreisNr long, JBuKreisGegBuKz long, JBuArtTemp long, JBuID long, " & _
                                                              "CONSTRAINT PrimaerSchluessel " & _
                                                              " PRIMARY KEY (JBuJournalNr, JBuSammelKz, JBuJournalPlazierungNr));", Nothing)

            ' The filter takes journal 0 of the booking year. The sort puts E rows before S rows,
            ' with the highest position first within each kind. Because SELECT * reads this table,
            ' JbData's columns come in table order, which ConvertJbWorkspaceFieldsIntoString
            ' relies on by index.
            JbData = dbTmpSpace.GetDatenAsDataTable("SELECT * FROM JournalBuchungen WHERE " & _
                                                        "datepart('yyyy', JBuDatum) = " & Info.Buchungsjahr & " AND JBuJournalNr = " & 0 & _
                                                        " ORDER By JBuSammelKz ASC, JBuJournalPlazierungNr DESC")
            grdErfassteBuchungen.DataSource = JbData

            ColBinding()

            Return True
        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in WorktabelleÖffnen,"
            VbStandardFehler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds an INSERT with no column list, so the values must cover every column in table order.
    ''' Any exception returns False without an error report, unlike the other methods here.
    ''' </summary>
    Private Function InsertIntoWorkspaceDb(ByVal tabellenName As String, ByVal values As String) As Boolean
        Try

            Dim query As String = "INSERT INTO " & tabellenName & " VALUES(" & values & ")"
            Return dbTmpSpace.ChangeDaten(query, Nothing)

        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Copies one journal row into the workspace table. BB_JournalbuchungAusgeben calls it right
    ''' after adding the row to JbData. Returns the insert result, or False after reporting an
    ''' error.
    ''' </summary>
    Public Function NeuerJournalbuchungWorkspace(ByVal newRow As DataRow) As Boolean
        Try
            Dim jbValues As String = ConvertJbWorkspaceFieldsIntoString(newRow)

            Return InsertIntoWorkspaceDb("JournalBuchungen", jbValues)

        Catch ex As Exception
            err.ProgrammName = "DbHandler / Direktbuchen, in NeuerJournalbuchungWorkspace"
            VbStandardFehler(ex)

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the row by position, so indexes 0 to 30 must match the 31 columns of JournalBuchungen
    ''' in order. Each value goes through the formatter for its column type, with bs between values.
    ''' On error the result is empty, and the insert receives an empty value list.
    ''' </summary>
    Private Function ConvertJbWorkspaceFieldsIntoString(ByVal newRow As DataRow) As String
        Try
            Dim result As String

            result = FormatZahlForQueryString(newRow(0), False) & bs                        'JBuObjNr, 
            result &= FormatTextForQueryString(newRow(1), False) & bs                       'JBuKontoNr, 
            result &= FormatDatumForQueryString(newRow(2), False) & bs                      'JBuDatum, 
            result &= FormatZahlForQueryString(newRow(3), False) & bs                       'JBuBelegNr, 
            result &= FormatZahlForQueryString(newRow(4), False) & bs                       'JBuNr, 
            result &= FormatBetragForQueryString(newRow(5), False) & bs                     'JBuBetrag, 
            result &= FormatTextForQueryString(newRow(6), False) & bs                       'JBuSH, 
            result &= FormatBetragForQueryString(newRow(7), False) & bs                     'JBuUstBetrag, 
            result &= FormatBetragForQueryString(newRow(8), False) & bs                     'JBuNettoBetrag, 
            result &= FormatTextForQueryString(newRow(9), False) & bs                       'JBuText1, 
            result &= FormatTextForQueryString(newRow(10), False) & bs                      'JBuText2, 
            result &= FormatTextForQueryString(newRow(11), False) & bs                      'JBuGegKontoNr, 
            ' True is passed for exactly the three primary key columns: the journal number here,
            ' the position on the next line, and the E/S flag further down.
            result &= FormatZahlForQueryString(newRow(12), True) & bs                       'JBuJournalNr, 
            result &= FormatZahlForQueryString(newRow(13), True) & bs                       'JBuJournalPlazierungNr, 
            result &= FormatZahlForQueryString(newRow(14), False) & bs                      'JBuSHVorzeichen, 
            result &= FormatTextForQueryString(newRow(15), False) & bs                      'JBuArt, 
            result &= FormatTextForQueryString(newRow(16), True) & bs                       'JBuSammelKz, 
            result &= FormatTextForQueryString(newRow(17), False) & bs                      'JBuIdentText, 
            result &= FormatZahlForQueryString(newRow(18), False) & bs                      'JBuAusgabeNr, 
            result &= FormatDatumForQueryString(newRow(19), False) & bs                     'JBuDatumLieferungVon,
            result &= FormatDatumForQueryString(newRow(20), False) & bs                     'JBuDatumLieferungBis,
            result &= FormatBetragForQueryString(newRow(21), False) & bs                    'JBuMenge, 
            result &= FormatTextForQueryString(newRow(22), False) & bs                      'JBuEinheit, 
            result &= FormatBetragForQueryString(newRow(23), False) & bs                    'JBuBetr2,
            result &= FormatBetragForQueryString(newRow(24), False) & bs                    'JBuBetr3, 
            result &= FormatTextForQueryString(newRow(25), False) & bs                      'JBuFeld, 
            result &= FormatZahlForQueryString(newRow(26), False) & bs                      'JBuJournalPlazierungNrSammel, 
            result &= FormatZahlForQueryString(newRow(27), False) & bs                      'JBuKreisNr, 
            result &= FormatZahlForQueryString(newRow(28), False) & bs                      'JBuKreisGegBuKz, 
            result &= FormatZahlForQueryString(newRow(29), False) & bs                      'JBuArtTemp, 
            result &= FormatZahlForQueryString(newRow(30), False)                           'JBuID

            Return result
        Catch ex As Exception
            err.ProgrammName = "DbHandler / Direktbuchen, in ConvertJbWorkspaceFieldsIntoString"
            VbStandardFehler(ex)
            Return ""
        End Try
    End Function

#End Region

#Region "<BankdatenDb-Zugriffe>"
    ''' <summary>
    ''' Turns a bank data row into a value list and inserts it into ÜberwBankdaten through
    ''' InsertIntoMandantenDb. Returns that result, or False after a reported error.
    ''' </summary>
    Public Function NeuerÜberwBankdatenSatz(ByVal newRow As DataRow) As Boolean
        Try
            Dim überwBankdatenValues As String = ConvertBankdatenFieldsIntoString(newRow)

            Return InsertIntoMandantenDb("ÜberwBankdaten", überwBankdatenValues)

        Catch ex As Exception
            err.ProgrammName = "DbHandler / Direktbuchen, in NeuerÜberwBankdatenSatz"
            VbStandardFehler(ex)

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads eight values by position 0 to 7, which must be in table column order. Only the first
    ''' value, the target amount, is formatted with True.
    ''' </summary>
    Private Function ConvertBankdatenFieldsIntoString(ByVal newRow As DataRow) As String
        Try
            Dim result As String


            result = FormatBetragForQueryString(newRow(0), True) & bs                       'UeBaBetragSoll, 
            result &= FormatTextForQueryString(newRow(1), False) & bs                       'UeBaName, 
            result &= FormatTextForQueryString(newRow(2), False) & bs                       'UeBaIban, 
            result &= FormatZahlForQueryString(newRow(3), False) & bs                       'UeBaAbschlNr, 
            result &= FormatTextForQueryString(newRow(4), False) & bs                       'UeBaVerwendungszweck, 
            result &= FormatZahlForQueryString(newRow(5), False) & bs                       'UeBaEndToEndId, 
            result &= FormatTextForQueryString(newRow(6), False) & bs                       'UeBaOrderId,
            result &= FormatTextForQueryString(newRow(7), False)                            'UeBaBic, 


            Return result
        Catch ex As Exception
            err.ProgrammName = "DbHandler / Direktbuchen, in NeuerÜberwBankdatenSatz"
            VbStandardFehler(ex)
            Return ""
        End Try
    End Function
#End Region

#Region "<Überw-Db-Zugriffe>"
    ''' <summary>
    ''' Turns a transfer row into a value list and inserts it into Überweisungen through
    ''' InsertIntoMandantenDb. Returns that result, or False after a reported error.
    ''' </summary>
    Public Function NeueÜberweisung(ByVal newRow As DataRow) As Boolean
        Try
            Dim überweisungsValues As String = ConvertÜberweisungsFieldsIntoString(newRow)

            Return InsertIntoMandantenDb("Überweisungen", überweisungsValues)

        Catch ex As Exception
            err.ProgrammName = "DbHandler / Direktbuchen, in NeueÜberweisung"
            VbStandardFehler(ex)

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads fifty values by position 0 to 49, and the formatter chosen for each index fixes how
    ''' that value is written. Adding or moving a column therefore means changing the index, the
    ''' formatter and the table together. On error the result is empty.
    ''' </summary>
    Private Function ConvertÜberweisungsFieldsIntoString(ByVal newRow As DataRow) As String
        Try
            Dim result As String


            result = FormatBetragForQueryString(newRow(0), True) & bs                       'UeBuBetragSoll, ' Double
            result &= FormatZahlForQueryString(newRow(1), False) & bs                       'UeBuBelegNr, ' integer
            result &= FormatTextForQueryString(newRow(2), False) & bs                       'UeBuVerwendungszweck, 'String
            result &= FormatZahlForQueryString(newRow(3), False) & bs                       'UeBuAbschlNr, 'integer
            result &= FormatBetragForQueryString(newRow(4), False) & bs                     'UeBuBetragIst, 'Double
            result &= FormatDatumForQueryString(newRow(5), False) & bs                      'UeBuDatum, 'Date
            result &= FormatDatumForQueryString(newRow(6), False) & bs                      'UeBuValuta, 'Date
            result &= FormatBetragForQueryString(newRow(7), False) & bs                     'UeBuBetragSoll2, 'Double
            result &= FormatZahlForQueryString(newRow(8), False) & bs                       'UeBuBelegNr2, 'Integer
            result &= FormatBetragForQueryString(newRow(9), False) & bs                     'UeBuBetragIst2, 'Double
            result &= FormatTextForQueryString(newRow(10), False) & bs                      'UeBuKZAusgebucht, 'String(1)
            result &= FormatTextForQueryString(newRow(11), False) & bs                      'UeBueBanking, 'String
            result &= FormatBetragForQueryString(newRow(12), False) & bs                    'UeBuRestbetrag, 'Double
            result &= FormatTextForQueryString(newRow(13), False) & bs                      'UeBuKontoNr, 'String(10)
            result &= FormatTextForQueryString(newRow(14), False) & bs                      'UeBuSoll, 'String(1)
            result &= FormatZahlForQueryString(newRow(15), False) & bs                      'UeBuMahnstufe, 'Integer
            result &= FormatTextForQueryString(newRow(16), False) & bs                      'UeBuName, 'String(254)
            result &= FormatTextForQueryString(newRow(17), False) & bs                      'UeBuIban, 'String(22)
            result &= FormatZahlForQueryString(newRow(18), False) & bs                      'UeBuAbweichenderName, 'Integer
            result &= FormatTextForQueryString(newRow(19), False) & bs                      'UeBuJahresNr, 'String(4)
            result &= FormatTextForQueryString(newRow(20), False) & bs                      'UeBuJournalpl, 'String(100)
            result &= FormatBetragForQueryString(newRow(21), False) & bs                    'UeBuRestSumme, ' Double
            result &= FormatZahlForQueryString(newRow(22), False) & bs                      'UeBuOrigUeBuNr, 'Integer
            result &= FormatZahlForQueryString(newRow(23), False) & bs                      'UeBuBuKreisNr, 'Integer
            result &= FormatTextForQueryString(newRow(24), False) & bs                      'UeBuKontoNrSelektion, 'String(10)
            result &= FormatTextForQueryString(newRow(25), False) & bs                      'UeBueBankingStatus, 'String(50)
            result &= FormatTextForQueryString(newRow(26), False) & bs                      'UeBuMahnsperre, 'String(1)
            result &= FormatTextForQueryString(newRow(27), False) & bs                      'UeBuUeBuArt, 'String(2)
            result &= FormatTextForQueryString(newRow(28), False) & bs                      'UeBuBic, 'String(11) 
            result &= FormatZahlForQueryString(newRow(29), False) & bs                      'UeBuAdresseNr, 'long
            result &= FormatBetragForQueryString(newRow(30), False) & bs                    'UeBuBetrag0, 'Double 
            result &= FormatBetragForQueryString(newRow(31), False) & bs                    'UeBuBetrag1, 'Double 
            result &= FormatBetragForQueryString(newRow(32), False) & bs                    'UeBuBelegArt
            result &= FormatZahlForQueryString(newRow(33), False) & bs                      'UeBuZahlBetrag
            result &= FormatBetragForQueryString(newRow(34), False) & bs                    'UeBuAdresse
            result &= FormatTextForQueryString(newRow(35), False) & bs                      'UeBuOrderId, 'String(35)
            result &= FormatTextForQueryString(newRow(36), False) & bs                      'UeBuEndToEndId, 'String(35)
            result &= FormatBetragForQueryString(newRow(37), False) & bs                    'UeBuPurposeCode
            result &= FormatBetragForQueryString(newRow(38), False) & bs                    'UeBuBankname
            result &= FormatZahlForQueryString(newRow(39), False) & bs                      'UeBuStatus, 'Integer
            result &= FormatTextForQueryString(newRow(40), False) & bs                      'UeBuBetragZusatz
            result &= FormatTextForQueryString(newRow(41), False) & bs                      'UeBuVerwendungszweck2, 'String(255)
            result &= FormatTextForQueryString(newRow(42), False) & bs                      'UeBuZahlweise, 'String(1)
            result &= FormatTextForQueryString(newRow(43), False) & bs                      'UeBuWirtschaftsbereich, 'String(1)
            result &= FormatZahlForQueryString(newRow(44), False) & bs                      'UeBuKreditkartenNr
            result &= FormatZahlForQueryString(newRow(45), False) & bs                      'UeBuKreditkartenAblaufdatum, 'Integer
            result &= FormatZahlForQueryString(newRow(46), False) & bs                      'UeBuKreditkartenUnterschriftNr, 'Integer
            result &= FormatZahlForQueryString(newRow(47), False) & bs                      'UeBuKreditkartenBelegNr, 'Integer
            result &= FormatZahlForQueryString(newRow(48), False) & bs                      'UeBuKreditkartenAustellernummer, 'Integer
            result &= FormatZahlForQueryString(newRow(49), False)                           'UeBuKreditkartenNummerNr, 'Integer

            Return result
        Catch ex As Exception
            err.ProgrammName = "DbHandler / Direktbuchen, in ConvertÜberweisungsFieldsIntoString"
            VbStandardFehler(ex)
            Return ""
        End Try
    End Function
#End Region

#End Region

#End Region

#Region "<Database Updating>"


#End Region

#Region "<Events>"


#End Region

#Region "<Properties>"

    ''' <summary>
    ''' Timer handler that marks the form idle. It does nothing unless a debugger is attached, the
    ''' license number is 2127, or the user number is 0, and the same gate opens each method below.
    ''' Idle is set once 60 seconds have passed since _wentIdle, or once the tick count reaches
    ''' VstKZUVA.
    ''' </summary>
    Private Sub Timer_Exipred(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not (Debugger.IsAttached Or Info.LizenzNummer = 2127 Or Info.UserNr = 0) Then Exit Sub
        If (DateTime.Now - _wentIdle).TotalSeconds >= 60 Then _idleIsOn = True

        ' The tick counter is incremented atomically. It goes back to 0 whenever PreFilterMessage
        ' sees user input, so it counts ticks since the last input.
        If System.Threading.Interlocked.Increment(_idleTicks) >= VstKZUVA Then _idleIsOn = True
    End Sub 'Timer_Exipred

    ''' <summary>
    ''' Stores the current time as the start of the idle period used by the 60-second check in
    ''' Timer_Exipred.
    ''' </summary>
    Private Sub Application_OnIdle(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not (Debugger.IsAttached Or Info.LizenzNummer = 2127 Or Info.UserNr = 0) Then Exit Sub
        _wentIdle = DateTime.Now
    End Sub 'Application_OnIdle

    ''' <summary>
    ''' Sees each message before it is dispatched. The explicit return and the Boolean default on
    ''' every early exit are both False, so no message is ever swallowed. While closing, it stops
    ''' and disposes the timer and clears the idle flag. Otherwise user input after an idle phase
    ''' triggers one AutoRefresh, and any user input restarts idle measurement.
    ''' </summary>
    Public Function PreFilterMessage(ByRef m As System.Windows.Forms.Message) As Boolean Implements System.Windows.Forms.IMessageFilter.PreFilterMessage
        If Not (Debugger.IsAttached Or Info.LizenzNummer = 2127 Or Info.UserNr = 0) Then Exit Function
        If Not FormGeladen Then Exit Function

        If _isClosing Then
            _timer.[Stop]()
            _timer.Enabled = False
            _timer.Dispose()
            _idleIsOn = False
        Else
            ' While InAutoRefresh is set, input neither triggers a refresh nor resets the idle
            ' counters.
            If InAutoRefresh Then Exit Function
            If isUserInput(m) Then
                If _idleIsOn Then
                    AutoRefresh()
                    ' Appends the tick count reached before this input to the status text that
                    ' isUserInput has just set.
                    lblStatus.Text &= "  ;  zuletzt gemessene Idle-Time: " & _idleTicks & " Sekunden"
                    _idleIsOn = False
                End If
                ' With _wentIdle at DateTime.MaxValue, Now minus _wentIdle is negative. The
                ' 60-second rule therefore cannot fire until Application_OnIdle stores a real time
                ' again, and the tick count restarts from 0.
                _wentIdle = DateTime.MaxValue
                _idleTicks = 0
            End If

            Return False
        End If
    End Function 'PreFilterMessage

    ''' <summary>
    ''' Treats mouse move, mouse wheel, key down and key up as user input, matching the message
    ''' names in the status texts. When the form is idle, it also writes to lblStatus which message
    ''' ended the idle phase. Any other message, or a closed gate, gives False.
    ''' </summary>
    Private Function isUserInput(ByVal m As System.Windows.Forms.Message) As Boolean
        If Not (Debugger.IsAttached Or Info.LizenzNummer = 2127 Or Info.UserNr = 0) Then Exit Function
        Select Case m.Msg
            Case &H200
                If _idleIsOn Then lblStatus.Text = "Autorefresh erfolgte durch: WM_MOUSEMOVE"
                Return True
            Case &H20A
                If _idleIsOn Then lblStatus.Text = "Autorefresh erfolgte durch: WM_MOUSEWHEEL"
                Return True
            Case &H100
                If _idleIsOn Then lblStatus.Text = "Autorefresh erfolgte durch: WM_KEYDOWN"
                Return True
            Case &H101
                If _idleIsOn Then lblStatus.Text = "Autorefresh erfolgte durch: WM_KEYUP"
                Return True
            Case Else
                Return False
        End Select
    End Function 'isUserInput

#End Region

#Region "<Idle State Alter>"

#End Region

End Class
