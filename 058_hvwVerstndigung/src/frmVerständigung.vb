' Prepares the data for printing notices about objects and their units. On load the form opens
' database connections. It reads or creates its settings rows in AllgEinstellungen and shows them
' in check boxes, combo boxes and input fields. It also fills the country-code combo from the
' AllgWaehrung table. EinstData keeps AllgEinstNr as its primary key, so the EinstellungSpeichern
' overloads can find and rewrite a row, but only after EinstellungLaden has loaded it.
' BuildTabelle creates three linked transfer tables (Oben, Vorschreibungen, Unten) and empty
' clones of them, picks a letterhead dictionary and passes control to TabelleFüllen or
' TabelleFüllenSubBn.
Imports JetOleDb
Imports hvwDBCon.hvwDBConNET
Imports hvwAllgError.allgemein.allgErrorhandling
Imports hvwZwInfo.zwInfoDef
Imports GlobaleProperties.main
Imports quariRa.allgemein.funktionen

Partial Public Class frmVerständigung
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Holds only the settings rows queried in EinstellungLaden, keyed on AllgEinstNr, so a lookup
    ''' for any other number returns Nothing.
    ''' </summary>
    Dim EinstCon As hvwDBCon.hvwDBConNET
    Dim EinstData As DataTable
    ''' <summary>
    ''' Points at the general database path rather than the client one; FwData holds the
    ''' AllgWaehrung rows whose Laenderkennzeichen values fill cmbSwiftCode.
    ''' </summary>
    Dim FwCon As hvwDBCon.hvwDBConNET
    Dim FwData As DataTable

    ''' <summary>
    ''' Set on each BuildTabelle call, to the object letterhead dictionary when mitFirmenLogo is set
    ''' and to an empty dictionary otherwise.
    ''' </summary>
    Dim briefKopfDict As Dictionary(Of Integer, String)
    ''' <summary>
    ''' The Übergabe tables define the columns shared by the three report parts, each starting with
    ''' DruckIndex; the tmpDruck tables are cloned from them with the same columns and no rows.
    ''' </summary>
    Dim ÜbergabeTabelleOben, ÜbergabeTabelleVo, ÜbergabeTabelleUnten As DataTable
    Dim tmpDruckTabelleOben, tmpDruckTabelleVo, tmpDruckTabelleUnten As DataTable

    Friend WithEvents cmbSwiftCode As System.Windows.Forms.ComboBox
    Friend WithEvents chkIbanDrucken As System.Windows.Forms.CheckBox
    Friend WithEvents inpTextDauerrech As InputFeld.InputField
    Friend WithEvents chkFreiTextEDV As System.Windows.Forms.CheckBox
    Friend WithEvents inpTextEDV As InputFeld.InputField
    Friend WithEvents chkKeineAdresse As System.Windows.Forms.CheckBox
    Friend WithEvents chkKeineAnrede As System.Windows.Forms.CheckBox
    Friend WithEvents chkTextDauerrechnung As System.Windows.Forms.CheckBox
    Friend WithEvents chkTextZusatz As System.Windows.Forms.CheckBox
    Friend WithEvents chkSubBn As System.Windows.Forms.CheckBox
    Friend WithEvents cmbVerstAuswVorschrArt As System.Windows.Forms.ComboBox
    Friend WithEvents cmbAuswVersAdresse As System.Windows.Forms.ComboBox

    Private BeKzToTxtTranslator As New quariRa.clsAllgDictionaryFelder
    Private keinPDF As Boolean

    ''' <summary>
    ''' Any exception here goes to the standard error handler, and the steps after the failing one
    ''' are skipped, so a failed settings query leaves the remaining defaults unset.
    ''' </summary>
    Private Sub frmVerständigung_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            err.DllName = "hvwVerständigung"
            ' EinstCon works on the client database path and FwCon on the general one; the other
            ' four connections all use the client path.
            EinstCon = New hvwDBCon.hvwDBConNET With {.pfad = Info.HvDbPfadMand}
            FwCon = New hvwDBCon.hvwDBConNET With {.pfad = Info.HvDbPfadAllg}
            ObjCon = New hvwDBCon.hvwDBConNET With {.pfad = Info.HvDbPfadMand}
            OpCon = New hvwDBCon.hvwDBConNET With {.pfad = Info.HvDbPfadMand}
            VoCon = New hvwDBCon.hvwDBConNET With {.pfad = Info.HvDbPfadMand}
            SchlCon = New hvwDBCon.hvwDBConNET With {.pfad = Info.HvDbPfadMand}
            ' The translation table fills OUT(field number, sub number), the tax rates MWSTsatz(0 to 6).
            ReDim OUT(100, 20)
            ReDim MWSTsatz(6)
            ' Runs after the arrays are sized; it sets the combo SelectedIndex values, so both
            ' combos must already hold enough items for the stored indexes.
            EinstellungLaden()
            FremdSprachenLaden()
            BeAuswahl.init(Info)
            ' The notice date defaults to today as day.month.year, and the month-status field
            ' shows only the month and year of Info.Monatsstatus.
            inpVerstDatum.Text = Format(Today, "dd.MM.yyyy")
            inpMonStatInd.Text = Format(Info.Monatsstatus, "MM.yyyy")
            ' The Designer control is shown only when the current user number is 0.
            Designer.Visible = (Info.UserNr = 0)
        Catch ex As Exception
            err.ProgrammName = "frmVerständigung, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Gives "Für Telebanking:", a line break, then "Zahlungsreferenz: &lt;ref&gt;    IBAN: &lt;iban&gt;    BIC: &lt;bic&gt;"
    ''' with the bank account of the object in ObjData. TabelleFüllen reads the reference back between "Zahlungsreferenz: "
    ''' and "IBAN".
    ''' </summary>
    Private Function CreateZahlungsreferenz(ByVal objNr As String, ByVal beNr As String, ByVal bnNr As String) As String
        ' The first digit of the four-digit unit number is dropped unless the unit number is above 999.
        Dim refNr As String = "00" & objNr & If(CInt(beNr) > 999, beNr, beNr.Substring(1)) & bnNr
        ' ObjData must already hold at least one row, since only row 0 is read. Example: objNr
        ' "12", beNr "0034", bnNr "05" gives 34, not above 999, so "034" is used and the reference
        ' becomes 001203405; beNr "1234" would stay whole. A non-numeric beNr makes CInt throw.
        Return "Für Telebanking:" & vbCrLf & "Zahlungsreferenz: " & refNr & "    IBAN: " & ObjData.Rows(0)("ObjMiIBAN").ToString & "    BIC: " & ObjData.Rows(0)("ObjMiBIC").ToString
    End Function

#Region "Einstellungen"
    ''' <summary>
    ''' For each setting number the row is looked up; a missing row is created with its default
    ''' value and description and saved at once, so later runs find every row. Each value is then
    ''' converted implicitly to the control's type.
    ''' </summary>
    Private Sub EinstellungLaden()
        Try
            EinstData = EinstCon.abfrageAusführen("SELECT * FROM AllgEinstellungen WHERE AllgEinstNr = 1 OR AllgEinstNr = 3 OR AllgEinstNr = 8 OR AllgEinstNr = 9 OR AllgEinstNr = 380 OR AllgEinstNr = 381 OR AllgEinstNr = 385 OR AllgEinstNr = 386 OR AllgEinstNr = 387 OR AllgEinstNr = 388 OR AllgEinstNr = 701")
            ' The primary key on AllgEinstNr is what lets Rows.Find look rows up by setting number
            ' here and in the save overloads.
            Dim PrimKey(1) As DataColumn
            PrimKey(0) = EinstData.Columns("AllgEinstNr")
            EinstData.PrimaryKey = PrimKey
            Dim EinstRow As DataRow = EinstData.Rows.Find(1)
            If EinstRow Is Nothing Then
                EinstRow = EinstData.NewRow()
                EinstRow("AllgEinstNr") = 1
                EinstRow("AllgEinstWert") = 0
                EinstRow("AllgEinstText") = "VerstA4 kein Adressblock"
                EinstData.Rows.Add(EinstRow)
                ' Commits any pending binding edit on EinstData before update writes the new row
                ' to the database.
                Me.BindingContext(EinstData).EndCurrentEdit()
                EinstCon.update()
            End If
            ' A stored 0 leaves the box unchecked and 1 checks it, through the implicit conversion
            ' to Boolean.
            chkKeineAdresse.Checked = EinstRow("AllgEinstWert")
            EinstRow = EinstData.Rows.Find(3)
            If EinstRow Is Nothing Then
                EinstRow = EinstData.NewRow()
                EinstRow("AllgEinstNr") = 3
                EinstRow("AllgEinstWert") = 0
                EinstRow("AllgEinstText") = "VerstA4 keine Anrede"
                EinstData.Rows.Add(EinstRow)
                Me.BindingContext(EinstData).EndCurrentEdit()
                EinstCon.update()
            End If
            chkKeineAnrede.Checked = EinstRow("AllgEinstWert")
            EinstRow = EinstData.Rows.Find(8)
            If EinstRow Is Nothing Then
                EinstRow = EinstData.NewRow()
                EinstRow("AllgEinstNr") = 8
                EinstRow("AllgEinstWert") = 0
                EinstRow("AllgEinstText") = "Verst Auswahl Versandadresse"
                EinstData.Rows.Add(EinstRow)
                Me.BindingContext(EinstData).EndCurrentEdit()
                EinstCon.update()
            End If
            ' The stored number is used directly as the list position; a value past the last item
            ' throws, and the catch then skips all settings after this one.
            cmbAuswVersAdresse.SelectedIndex = EinstRow("AllgEinstWert")
            EinstRow = EinstData.Rows.Find(9)
            If EinstRow Is Nothing Then
                EinstRow = EinstData.NewRow()
                EinstRow("AllgEinstNr") = 9
                EinstRow("AllgEinstWert") = 0
                EinstRow("AllgEinstText") = "VerstA4 Auswahl VorschrArt"
                EinstData.Rows.Add(EinstRow)
                Me.BindingContext(EinstData).EndCurrentEdit()
                EinstCon.update()
            End If
            cmbVerstAuswVorschrArt.SelectedIndex = EinstRow("AllgEinstWert")
            EinstRow = EinstData.Rows.Find(380)
            If EinstRow Is Nothing Then
                EinstRow = EinstData.NewRow()
                EinstRow("AllgEinstNr") = 380
                EinstRow("AllgEinstWert") = 0
                EinstRow("AllgEinstText") = "VerstA4 Zusatz zum Vertrag"
                EinstData.Rows.Add(EinstRow)
                Me.BindingContext(EinstData).EndCurrentEdit()
                EinstCon.update()
            End If
            chkTextZusatz.Checked = EinstRow("AllgEinstWert")
            EinstRow = EinstData.Rows.Find(381)
            If EinstRow Is Nothing Then
                EinstRow = EinstData.NewRow()
                EinstRow("AllgEinstNr") = 381
                EinstRow("AllgEinstWert") = 0
                EinstRow("AllgEinstText") = "Verst ""gilt als Dauerrechnung"""
                EinstData.Rows.Add(EinstRow)
                Me.BindingContext(EinstData).EndCurrentEdit()
                EinstCon.update()
            End If
            chkTextDauerrechnung.Checked = EinstRow("AllgEinstWert")
            EinstRow = EinstData.Rows.Find(385)
            If EinstRow Is Nothing Then
                EinstRow = EinstData.NewRow()
                EinstRow("AllgEinstNr") = 385
                ' The default text keeps the placeholder <ABDATUM> exactly as written; this method
                ' does not replace it.
                EinstRow("AllgEinstWert") = "Gilt als Dauerrechnung laut UStG ab <ABDATUM> bis auf Widerruf;"
                EinstRow("AllgEinstText") = "VerstA4 Text Dauerrechnung"
                EinstData.Rows.Add(EinstRow)
                Me.BindingContext(EinstData).EndCurrentEdit()
                EinstCon.update()
            End If
            inpTextDauerrech.Text = EinstRow("AllgEinstWert")
            EinstRow = EinstData.Rows.Find(386)
            If EinstRow Is Nothing Then
                EinstRow = EinstData.NewRow()
                EinstRow("AllgEinstNr") = 386
                EinstRow("AllgEinstWert") = 0
                EinstRow("AllgEinstText") = "freien Text für EDV-Nr verwenden (Ja=1/Nein=0)"
                EinstData.Rows.Add(EinstRow)
                Me.BindingContext(EinstData).EndCurrentEdit()
                EinstCon.update()
            End If
            chkFreiTextEDV.Checked = EinstRow("AllgEinstWert")
            EinstRow = EinstData.Rows.Find(387)
            If EinstRow Is Nothing Then
                EinstRow = EinstData.NewRow()
                EinstRow("AllgEinstNr") = 387
                EinstRow("AllgEinstWert") = ""
                EinstRow("AllgEinstText") = "freier Text der EDV-Nr"
                EinstData.Rows.Add(EinstRow)
                Me.BindingContext(EinstData).EndCurrentEdit()
                EinstCon.update()
            Else
                ' An existing row with a null value is set to an empty string and saved, so the
                ' Trim below always receives a string.
                If EinstRow.IsNull("AllgEinstWert") Then
                    EinstRow("AllgEinstWert") = ""
                    Me.BindingContext(EinstData).EndCurrentEdit()
                    EinstCon.update()
                End If
            End If
            ' Leading and trailing blanks of the stored free text are removed before it is shown.
            inpTextEDV.Text = Trim(EinstRow("AllgEinstWert")).ToString
            EinstRow = EinstData.Rows.Find(701)
            If EinstRow Is Nothing Then
                EinstRow = EinstData.NewRow()
                EinstRow("AllgEinstNr") = 701
                EinstRow("AllgEinstWert") = 0
                EinstRow("AllgEinstText") = "IBAN und BIC andrucken (J/N) - Verstdru"
                EinstData.Rows.Add(EinstRow)
                Me.BindingContext(EinstData).EndCurrentEdit()
                EinstCon.update()
            End If
            ' Row 701 controls whether IBAN and BIC are printed, shown through chkIbanDrucken.
            chkIbanDrucken.Checked = EinstRow("AllgEinstWert")
        Catch excp As Exception
            err.ProgrammName = "frmVerständigung, in EinstellungLaden"
            Call err.VbStandardFehler(excp)
        End Try
    End Sub

    ''' <summary>
    ''' Each country code ends up in the combo only once, at the position of its last occurrence.
    ''' Example: rows D, A, D start from [A]; D gives [A, D]; A is removed and re-added, giving [D,
    ''' A]; the second D gives [A, D].
    ''' </summary>
    Private Sub FremdSprachenLaden()
        Try
            FwData = FwCon.abfrageAusführen("SELECT * FROM AllgWaehrung")
            cmbSwiftCode.Items.Add("A")
            If FwData.Rows.Count > 0 Then
                For Each Datensatz As DataRow In FwData.Rows
                    For Each combo As String In cmbSwiftCode.Items
                        ' Exit For leaves the loop right after Remove, so the Items collection is
                        ' not enumerated further after it has changed.
                        If combo = Datensatz("Laenderkennzeichen") Then
                            cmbSwiftCode.Items.Remove(combo)
                            Exit For
                        End If
                    Next
                    cmbSwiftCode.Items.Add(Datensatz("Laenderkennzeichen"))
                Next
            End If
            ' Selects the first entry, which is "A" unless a currency row with code A has moved it
            ' further down.
            cmbSwiftCode.SelectedIndex = 0
        Catch excp As Exception
            err.ProgrammName = "frmVerständigung, in FremdSpracheLaden"
            Call err.VbStandardFehler(excp)
        End Try
    End Sub

    ''' <summary>
    ''' Stores True as 1 and False as 0, matching how EinstellungLaden reads the flags. A setting
    ''' number not loaded into EinstData makes Find return Nothing, and the resulting exception goes
    ''' to the handler.
    ''' </summary>
    Private Sub EinstellungSpeichern(EinstNr As Integer, Wert As Boolean)
        Try
            Dim tmpInt As Integer
            If Wert Then
                tmpInt = 1
            Else
                tmpInt = 0
            End If
            EinstData.Rows.Find(EinstNr)("AllgEinstWert") = tmpInt
            Me.BindingContext(EinstData).EndCurrentEdit()
            EinstCon.update()
        Catch excp As Exception
            err.ProgrammName = "frmVerständigung, in EinstellungSpeichern BOOLEAN"
            Call err.VbStandardFehler(excp)
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as the Boolean overload, but writes the integer as given, as for the combo
    ''' indexes.
    ''' </summary>
    Private Sub EinstellungSpeichern(EinstNr As Integer, Wert As Integer)
        Try
            EinstData.Rows.Find(EinstNr)("AllgEinstWert") = Wert
            Me.BindingContext(EinstData).EndCurrentEdit()
            EinstCon.update()
        Catch excp As Exception
            err.ProgrammName = "frmVerständigung, in EinstellungSpeichern INTEGER"
            Call err.VbStandardFehler(excp)
        End Try
    End Sub

    ''' <summary>
    ''' Same steps for text settings such as the Dauerrechnung text or the free text for the EDV
    ''' number.
    ''' </summary>
    Private Sub EinstellungSpeichern(EinstNr As Integer, Wert As String)
        Try
            EinstData.Rows.Find(EinstNr)("AllgEinstWert") = Wert
            Me.BindingContext(EinstData).EndCurrentEdit()
            EinstCon.update()
        Catch excp As Exception
            err.ProgrammName = "frmVerständigung, in EinstellungSpeichern STRING"
            Call err.VbStandardFehler(excp)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Each call replaces all transfer and print tables with new, empty ones, so data from an
    ''' earlier run is dropped before filling.
    ''' </summary>
    Private Sub BuildTabelle()
        Try
            ÜbergabeTabelleOben = New DataTable
            ÜbergabeTabelleOben.TableName = "Oben"
            ÜbergabeTabelleOben.Columns.Add("DruckIndex")
            ÜbergabeTabelleOben.Columns.Add("Überschrift")
            ÜbergabeTabelleOben.Columns.Add("VertretenDurch")
            ÜbergabeTabelleOben.Columns.Add("ObjNr")
            ÜbergabeTabelleOben.Columns.Add("ObjAdresse")
            ÜbergabeTabelleOben.Columns.Add("ObjReName")
            ÜbergabeTabelleOben.Columns.Add("ObjReStr")
            ÜbergabeTabelleOben.Columns.Add("ObjReOrt")
            ÜbergabeTabelleOben.Columns.Add("ObjRePost")
            ÜbergabeTabelleOben.Columns.Add("ObjUid")
            ÜbergabeTabelleOben.Columns.Add("Anrede")
            ÜbergabeTabelleOben.Columns.Add("AnredeKurz")
            ÜbergabeTabelleOben.Columns.Add("AdrNr")
            ÜbergabeTabelleOben.Columns.Add(New DataColumn("KeinNameNachAnrede", Type.GetType("System.Boolean")))
            ÜbergabeTabelleOben.Columns.Add("Name")
            ÜbergabeTabelleOben.Columns.Add("UID")
            ÜbergabeTabelleOben.Columns.Add("BeArt")
            ÜbergabeTabelleOben.Columns.Add("BeAnschrift")
            ÜbergabeTabelleOben.Columns.Add("TextTeil1")
            ÜbergabeTabelleOben.Columns.Add("ReNr")
            ÜbergabeTabelleOben.Columns.Add("Blocküberschrift")
            ÜbergabeTabelleOben.Columns.Add("FürText")
            ÜbergabeTabelleOben.Columns.Add("VersandName")
            ÜbergabeTabelleOben.Columns.Add("VersandAnschrift")
            ÜbergabeTabelleOben.Columns.Add("VersandAnrede")
            ÜbergabeTabelleOben.Columns.Add("VersandAnredeKurz")
            ÜbergabeTabelleOben.Columns.Add("HatVersandAdresse")
            ÜbergabeTabelleOben.Columns.Add("Zahlungsref")
            ÜbergabeTabelleOben.Columns.Add("QrBildPfad")
            ' The helper adds further columns to the Oben table; it runs before the clones below,
            ' so the print copies get these columns too.
            funktionen.AddObjReDatenFelderToLlTable(ÜbergabeTabelleOben)

            ÜbergabeTabelleVo = New DataTable
            ÜbergabeTabelleVo.TableName = "Vorschreibungen"
            ÜbergabeTabelleVo.Columns.Add("DruckIndex")
            ÜbergabeTabelleVo.Columns.Add("Entgelt")
            ÜbergabeTabelleVo.Columns.Add("Netto")
            ÜbergabeTabelleVo.Columns.Add("Mwst")
            ÜbergabeTabelleVo.Columns.Add("MwstBetrag")
            ÜbergabeTabelleVo.Columns.Add("Brutto")
            ÜbergabeTabelleVo.Columns.Add("SchlBez")
            ÜbergabeTabelleVo.Columns.Add("Schlüssel")
            ÜbergabeTabelleVo.Columns.Add("ÜbEntgelt")
            ÜbergabeTabelleVo.Columns.Add("ÜbNetto")
            ÜbergabeTabelleVo.Columns.Add("ÜbMwst")
            ÜbergabeTabelleVo.Columns.Add("ÜbMwstBetrag")
            ÜbergabeTabelleVo.Columns.Add("ÜbBrutto")
            ÜbergabeTabelleVo.Columns.Add("ÜbSchlBez")
            ÜbergabeTabelleVo.Columns.Add("ÜbSchlüssel")

            ÜbergabeTabelleUnten = New DataTable
            ÜbergabeTabelleUnten.TableName = "Unten"
            ÜbergabeTabelleUnten.Columns.Add("DruckIndex")
            ÜbergabeTabelleUnten.Columns.Add("TextTeil2")

            ' Clone copies the columns and the table name but no rows, so each tmpDruck table ends
            ' up as an empty copy of its transfer table.
            tmpDruckTabelleOben = New DataTable
            tmpDruckTabelleOben.TableName = ÜbergabeTabelleOben.TableName
            tmpDruckTabelleOben = ÜbergabeTabelleOben.Clone
            tmpDruckTabelleVo = New DataTable
            tmpDruckTabelleVo.TableName = ÜbergabeTabelleVo.TableName
            tmpDruckTabelleVo = ÜbergabeTabelleVo.Clone
            tmpDruckTabelleUnten = New DataTable
            tmpDruckTabelleUnten.TableName = ÜbergabeTabelleUnten.TableName
            tmpDruckTabelleUnten = ÜbergabeTabelleUnten.Clone

            ' With mitFirmenLogo off, the empty dictionary means no letterhead entries are
            ' available to the fill methods.
            If mitFirmenLogo Then
                briefKopfDict = funktionen.ErstelleObjektBriefkopfDictionary(Info)
            Else
                briefKopfDict = New Dictionary(Of Integer, String)
            End If

            ' chkSubBn decides which fill method runs; exactly one of them fills the tables built
            ' above.
            If Not chkSubBn.Checked Then
                Call TabelleFüllen()
            Else
                Call TabelleFüllenSubBn()
            End If
        Catch excp As Exception
            ' Errors from either fill method also reach this handler, since they run inside the
            ' same Try.
            err.ProgrammName = "frmVerständigung, in BuildTabelle"
            Call err.VbStandardFehler(excp)
        End Try
    End Sub

End Class
