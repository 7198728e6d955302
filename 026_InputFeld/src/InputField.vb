' A TextBox that edits amounts, day dates, month dates or plain text: it reformats its content on
' every assignment to Text and on focus changes, filters keystrokes, and keeps its Text bindings
' in step with the bound row. KeyDown records the key code and the text before the key, KeyPress
' checks length, sign and characters, and TextChanged restores the recorded text when a check
' failed. LostFocus or Enter then formats the value through the overridden Text setter. WndProc
' marks key and paste changes as typed, OnTextChanged writes code changes straight to the row, and
' Bindung_Parse, OnValidated and OnLeave decide when typed text reaches the row.
Imports System.Globalization
Imports System.Threading
Public Class InputField
    Inherits System.Windows.Forms.TextBox

    Dim AnzPunkte As Integer
    Dim strWert As String
    Dim txtZahlTextCursorNeuzupositionieren As Boolean
    Dim txtZahlTextVerändertAnzuzeigen As Boolean
    Dim txtZahlTextBeepAuszugeben As Boolean
    Dim blnKomma As Boolean
    Dim blnMinus As Boolean
    Dim clicked As Boolean
    Dim mdblmin As Long
    Dim mdblmax As Long
    Dim feldlaenge As Integer 'Setzung aus Datenbank
    Dim laenge As Integer 'aktuelle Länge
    Dim varBearbNummer As Integer ' nur zur Information!
    Dim varFeldType As EFeldType
    Dim varMaxWert As Double
    Dim varMinWert As Decimal
    Dim varAnzDezimalen As Integer
    Dim varOldWert
    Dim varKeinMinus As Boolean
    Dim varFehlerMeldungen As Boolean
    Dim varKeinTausendPkt As Boolean
    Dim varWertVorStellen As Boolean
    Dim varNullerDatumMitBuchungsJahr As Integer
    Dim varRahmenArt As Integer
    Dim erg As Integer
    Dim prozZuÜberspringen As Boolean
    Dim PositionDezimalpunkt As Integer
    Dim AnzDezimalstellen As Integer
    Dim varFont As Double
    Dim MaxBetragsFehler As Boolean
    Dim MinBetragsFehler As Boolean
    Public Event fehler(strrwert As String)
    Public lostfocus_zu_überspringen As Boolean
    Public nicht_blau_zu_unterlegen As Boolean
    Public MeldungsAusgabe As Boolean
    ''' <summary>
    ''' Set by MaxPruef and left True until the next KeyPress resets it, so TextChanged can undo an
    ''' insertion that went over the limit.
    ''' </summary>
    Dim MaxUeberschritten As Boolean
    Dim FeldAktiv As Boolean
    Dim varText As String
    ''' <summary>
    ''' Text before the current keystroke, taken in KeyDown; TextChanged puts it back when a length,
    ''' sign or number check fails.
    ''' </summary>
    Dim altText As String
    ''' <summary>
    ''' Text on entering the field, put back by LostFocus after a date error.
    ''' </summary>
    Dim urAltText As String
    ''' <summary>
    ''' Caret position at KeyPress, restored together with altText.
    ''' </summary>
    Dim selectionPos As Integer
    ''' <summary>
    ''' Set when a sign key is refused in an amount field; TextChanged then restores altText.
    ''' </summary>
    Dim minusFehler As Boolean
    Dim zahlFehler As Boolean
    ''' <summary>
    ''' Set by the amount formatting routines and cleared by KeyPress, so a second LostFocus without
    ''' typing, e.g. after Enter already ran it, skips reformatting when it is set.
    ''' </summary>
    Dim formatiert As Boolean
    ''' <summary>
    ''' KeyValue of the last KeyDown; KeyPress tests this key code rather than the typed character,
    ''' so both 109 and 189 count as minus.
    ''' </summary>
    Dim pressedKey As Integer

    ''' <summary>
    ''' The numeric values match the FELDTYPE_ constants; only Betrag, DatumTag, DatumMonat and Text
    ''' get special handling, and other values behave as plain text.
    ''' </summary>
    Public Enum EFeldType As Integer
        Betrag
        DatumTag = 10
        DatumMonat = 15
        Text = 20
        sonstigerText = 30 ' Free text: unlike Text, KeyPress does not check every key against MaxWert.
    End Enum

    Const FELDTYPE_TEXT = 20
    Const FELDTYPE_DATUMKOMPLETT = 10
    Const FELDTYPE_DATUMMONAT = 15
    Const FELDTYPE_DAY = 2
    Const FELDTYPE_MONTH = 2
    Const FELDTYPE_JEAR = 4
    Const FELDTYPE_BETRAG = 0

    Dim FehlerText As String = ""
    Dim InDatum As String = ""
    ''' <summary>
    ''' Target year for mode 2 of NullerDatumMitBuchungsJahr; FormatDateTest replaces any value
    ''' below 1900 with the current year.
    ''' </summary>
    Public BuJahr As Integer

''' <summary>
''' Every assignment to Text, including those inside this class, is normalised here by FeldType;
''' code that must set raw text, such as the rollbacks in TextChanged, uses MyBase.Text instead.
''' </summary>
Public Overrides Property Text() As String
    Get
        Return MyBase.Text
    End Get
    Set(ByVal value As String)

        ' A value that can't be converted, such as letters in an amount, throws before MyBase.Text
        ' is set, so the field keeps its previous text.
        Try
            ' While any write-back runs (bindungenSchreiben > 0), a binding push into a field
            ' holding typed input is dropped, so the typed text survives.
            If vonBindung AndAlso getippt AndAlso bindungenSchreiben > 0 Then Exit Try
            value = Trim(value)


            If FeldType = EFeldType.Betrag Then
                If value <> "" Then
                    If KeinTausendPkt = False Then
                        ' "N" with the decimal count groups thousands and keeps that many decimals.
                        ' Example: 1234.5 gives "1.234,50"; with 3 decimals it becomes
                        ' "1.234,500", and with 0 it has no decimals.
                        value = CDec(value).ToString("N" & AnzDezimalzahlen, CultureInfo.CurrentCulture)
                    Else

                        ' Without grouping, the format string is "0." plus one 0 per decimal: 2
                        ' decimals give "0.00", so 1234.5 shows as 1234,50 where the culture's
                        ' decimal separator is a comma.
                        If AnzDezimalzahlen > 0 Then
                            Dim str As String = "0."
                            For i As Integer = 0 To AnzDezimalzahlen - 1
                                str += "0"
                            Next
                            value = Format(CDbl(value), str)
                        Else
                            value = Format(CDec(value), "0")
                        End If

                    End If

                End If
            ElseIf FeldType = EFeldType.DatumMonat Or FeldType = EFeldType.DatumTag Then

                ' Empty or "0" shows the zero date 30.12.1899 itself, or "12.1899" for months,
                ' while a real date on or before 01.01.1900 below becomes "0".
                If value = "" Or value = "0" Then
                    value = "0"
                    Dim dt As Date = CDate("30.12.1899")
                    If FeldType = EFeldType.DatumMonat Then
                        value = dt.ToString("MM.yyyy")
                    End If
                    If FeldType = EFeldType.DatumTag Then
                        value = dt.ToString("dd.MM.yyyy")
                    End If
                    MyBase.Text = value
                    Exit Property
                End If

                ' The "01." prefix supplies the day for month values: "MM.yyyy" becomes
                ' "01.MM.yyyy". For a full date it is ignored, because DatumZerlegen reads from
                ' the right and takes dd from "01.dd.MM.yyyy" as the day.
                value = DatumZerlegen("01." & value)
                Dim DAT As Date = CDate(value)
                If DAT <= DateValue("01.01.1900") Then
                    value = "0"
                Else
                    If FeldType = EFeldType.DatumMonat Then
                        value = DAT.ToString("MM.yyyy")
                    End If
                    If FeldType = EFeldType.DatumTag Then
                        value = DAT.ToString("dd.MM.yyyy")
                    End If
                End If

            End If

            MyBase.Text = value


        Catch ex As Exception

        Finally
            ' Cleared on every path, including the early exit and failed conversions, so only the
            ' push that raised Format counts as coming from the binding.
            vonBindung = False
        End Try
    End Set
End Property

Public Property BearbNummer() As Integer
        Get
            Return varBearbNummer
        End Get
        Set(ByVal Value As Integer)
            varBearbNummer = Value
        End Set
    End Property
    ''' <summary>
    ''' Decimal count for amounts, used by the Text setter, GotFocus and the formatting routines.
    ''' </summary>
    Public Property AnzDezimalzahlen() As Integer
        Get
            Return varAnzDezimalen
        End Get
        Set(ByVal Value As Integer)
            varAnzDezimalen = Value
        End Set
    End Property

    Public Property KeinMinus() As Boolean
        Get
            Return varKeinMinus
        End Get
        Set(ByVal Value As Boolean)
            varKeinMinus = Value
        End Set
    End Property
    Public Property Fehlermeldungen() As Boolean
        Get
            Return varFehlerMeldungen
        End Get
        Set(ByVal Value As Boolean)
            varFehlerMeldungen = Value
        End Set
    End Property
    ''' <summary>
    ''' When True, amounts are shown without grouping and KeyPress refuses the period key.
    ''' </summary>
    Public Property KeinTausendPkt() As Boolean
        Get
            Return varKeinTausendPkt
        End Get
        Set(ByVal Value As Boolean)
            varKeinTausendPkt = Value
        End Set
    End Property
    Public Property FeldType() As EFeldType
        Get
            Return varFeldType
        End Get
        Set(ByVal Value As EFeldType)
            varFeldType = Value
        End Set
    End Property
    Public Property oldWert()
        Get
            Return varOldWert
        End Get
        Set(ByVal Value)
            varOldWert = Value
        End Set
    End Property
    Public Property MinWert() As Decimal
        Get
            Return varMinWert
        End Get
        Set(ByVal Value As Decimal)
            varMinWert = Value
        End Set
    End Property
    ''' <summary>
    ''' Used as a character limit: MaxPruef compares the text length with it, with separators
    ''' removed for amounts, and WndProc cuts pastes to it; 0 lets any paste through.
    ''' </summary>
    Public Property MaxWert() As Double
        Get
            Return varMaxWert
        End Get
        Set(ByVal Value As Double)
            varMaxWert = Value
        End Set
    End Property
    Public Property WertVorStellen() As Boolean
        Get
            Return varWertVorStellen
        End Get
        Set(ByVal Value As Boolean)
            varWertVorStellen = Value
        End Set
    End Property

    ''' <summary>
    ''' Mode for DatumTag input in FormatDateTest, which any value above 0 activates: 1 turns
    ''' non-dates into today, and 2 also moves dates into the year BuJahr.
    ''' </summary>
    Public Property NullerDatumMitBuchungsJahr() As Integer
        Get
            Return varNullerDatumMitBuchungsJahr
        End Get
        Set(ByVal Value As Integer)
            varNullerDatumMitBuchungsJahr = Value
        End Set
    End Property

    Private Sub InputField_Enter(sender As Object, e As EventArgs) Handles Me.Enter
        SelectAll()
    End Sub

    Public Sub InputField_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Recorded before KeyPress and TextChanged run, so that a refused keystroke can be rolled
        ' back to this text.
        altText = Text
        pressedKey = e.KeyValue
        ' Enter formats the field at once by running the LostFocus handler without leaving the
        ' field; the field named inpTotalAuswahlDialog is excluded.
        If (e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Return) And _
                    Name <> "inpTotalAuswahlDialog" Then

            InputField_LostFocus(sender, New System.EventArgs)

        End If


    End Sub

    ''' <summary>
    ''' A key is refused in one of two ways: e.Handled stops the character from arriving, or a flag
    ''' (MaxUeberschritten, minusFehler) makes TextChanged undo the change after it happened.
    ''' </summary>
    Public Sub InputField_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        selectionPos = SelectionStart
        MaxUeberschritten = False
        formatiert = False
        ' Backspace and Delete shorten the text, so any error shown is cleared.
        If pressedKey = 8 Or pressedKey = 46 Then
            errProvider.SetError(Me, "")
        End If
        ' Prüfung, ob Feldmaximalzahl oder -länge erreicht
        If varFeldType = EFeldType.Text And pressedKey <> 8 And
           pressedKey <> 46 _
            And pressedKey <> 13 And pressedKey <> 13 Then
            ' Text fields check the length for every other key and refuse the key outright; the
            ' amount checks below do not run for them.
            MaxPruef()
            e.Handled = MaxUeberschritten
            Exit Sub
        End If
        ' Reset for each key, so that only a sign refused in this keystroke triggers the rollback.
        If varFeldType = EFeldType.Betrag Then minusFehler = False
        Select Case pressedKey
            ' For amounts this only sets MaxUeberschritten: the digit is inserted, then removed
            ' again by TextChanged.
            Case 48 To 57 'Key 0-9
                selectionPos = SelectionStart
                MaxPruef()
            Case 96 To 105 ' Keystroke range 0 - 9 via Nummernblock
                selectionPos = SelectionStart
                MaxPruef()
            ' A minus replaces the whole text when the text holds one character or is fully
            ' selected, and it is refused when the text already contains one; the plus key below
            ' follows the same rules.
            Case 109, 189 '- 
                If varFeldType = EFeldType.Betrag Then
                    If KeinMinus = True Then
                        e.Handled = True
                        minusFehler = True
                        Exit Sub
                    ElseIf _
                        Text.Length = 1 Or SelectionLength = Text.Length Then
                        Text = "-"
                    Else
                        If CountCharacter(Text, "-") > 0 Then
                            e.Handled = True
                            Exit Sub
                        End If
                    End If
                End If
            Case 107, 187 '+
                If varFeldType = EFeldType.Betrag Then
                    If KeinMinus = True Then
                        e.Handled = True
                        minusFehler = True
                        Exit Sub
                    ElseIf Text.Length = 1 Or SelectionLength = Text.Length _
                        Then
                        Text = "+"
                    Else
                        If CountCharacter(Text, "+") > 0 Then
                            e.Handled = True
                            Exit Sub
                        End If
                    End If
                End If
            Case 190 '.
                If varFeldType = EFeldType.Betrag Then
                    If KeinTausendPkt = True Then
                        e.Handled = True
                        Exit Sub
                    End If
                End If
        End Select
        ' Enter always, and Tab only in DatumTag fields (And binds tighter than Or), moves the
        ' focus forward; the form is looked for up to three parents up.
        If Char.IsControl(e.KeyChar) Then
            ' das Newline selber weiterleiten
            If e.KeyChar.Equals(ChrW(13)) Or e.KeyChar.Equals(ChrW(9)) And FeldType = EFeldType.DatumTag Then
                If Name = "inpTotalAuswahlDialog" Then
                    e.Handled = True
                Else

                    ' ersetzt SendKeys.Send
                    If TypeOf Parent Is Form Then
                        Parent.SelectNextControl(Me, True, True, True, True)
                    End If

                    If Not TypeOf Parent Is Form Then
                        If TypeOf Parent.Parent Is Form Then
                            Parent.Parent.SelectNextControl(Me, True, True, True, True)
                        Else
                            Parent.Parent.Parent.SelectNextControl(Me, True, True, True, True)
                        End If
                    End If
                    e.Handled = True
                End If
            End If
        Else
            ' Only digits get through when an amount allows no sign, no grouping and no decimals.
            If varFeldType = EFeldType.Betrag And KeinMinus = True And KeinTausendPkt = True And _
                AnzDezimalzahlen = 0 Then
                'wenn kein Minus, kein Tausendpunkt und keine Dezimalstellen dann nur Integer zulassen
                e.Handled = Not (Char.IsDigit(e.KeyChar) Or AscW(e.KeyChar) = 8)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs from MyBase.OnTextChanged, after the binding logic in OnTextChanged; rollbacks use
    ''' MyBase.Text to avoid the formatting in the Text setter.
    ''' </summary>
    Public Sub InputField_TextChanged(ByVal sender As Object, e As EventArgs) Handles Me.TextChanged
        Try
            ' For Text fields the length is checked again against the changed text.
            If MaxUeberschritten = True And FeldType = EFeldType.Text Then MaxPruef()
            If MaxUeberschritten = True Then
                MyBase.Text = altText
                SelectionStart = selectionPos
            End If
            If minusFehler = True Then
                MyBase.Text = altText
                SelectionStart = selectionPos
            End If

            If FeldType = EFeldType.Betrag Then
                ' A non-numeric amount is rolled back, except a lone "+" or "-" typed as the start
                ' of a number.
                If Not IsNumeric(Text) And Text <> Nothing Then
                    If Text.Length = 1 And Text.Equals("+") Or Text.Length = 1 And Text.Equals("-") Then
                        'nur + oder - aber keine Zahl!
                    Else
                        MyBase.Text = altText
                        SelectionStart = selectionPos
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Amount text is rewritten with plain "0.00…" formatting; this assignment passes through the
    ''' Text setter, which applies its own Betrag format again.
    ''' </summary>
    Public Sub InputField_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
        urAltText = Text
        If FeldType = EFeldType.Betrag Then
            If Text <> "" Then
                If AnzDezimalzahlen > 0 Then
                    Dim str As String = "0."
                    For i As Integer = 0 To AnzDezimalzahlen - 1
                        str += "0"
                    Next
                    Text = Format(CDbl(Text), str)
                Else
                    Text = Format(CLng(Text), "0")
                End If
            End If
        End If
    End Sub
    
    ''' <summary>
    ''' Formats the value for display when focus leaves or Enter is pressed; it is skipped while
    ''' lostfocus_zu_überspringen is set.
    ''' </summary>
    Public Sub InputField_LostFocus(sender As Object, e As EventArgs) Handles Me.LostFocus
        If lostfocus_zu_überspringen = True Then
            Exit Sub
        End If

        If FeldType = EFeldType.Betrag Then
            If formatiert = False Then
                ' A period becomes a comma before conversion, so a period typed as a decimal point
                ' is read as the comma used by comma-decimal cultures.
                Text = Replace(Text, ".", ",")
                If AnzDezimalzahlen > 0 Then
                    TausenderFormatierungMit()
                Else
                    TausenderFormatierungOhne()
                End If
            End If
        ElseIf FeldType = EFeldType.DatumMonat Then
            ' Dashes become dots before the month value is parsed.
            datumTrennzeichen()
            If datumFormatierenMMJJJJ() = False Then
                DatumFehlermeldung()
                Text = urAltText
            End If
        ElseIf FeldType = EFeldType.DatumTag Then
            If datumFormatierenDDMMJJJJ() = False Then
                DatumFehlermeldung()
                Text = urAltText
            End If
        End If
        errProvider.SetError(Me, "")

    End Sub
    ''' <summary>
    ''' True once the text was selected for the current focus; OnLeave clears it, so the next first
    ''' click selects all again.
    ''' </summary>
    Private alreadyFocused As Boolean

    ' Under Mono, EndCurrentEdit takes nothing from the bound controls (.NET takes what they show), and the Binding
    ' reads no thousands separators ("1.200,00"), so its validation keeps the focus in the field. Each binding of the
    ' field reads numbers as .NET does. What the form's code puts into the field is written to the row at once; the
    ' value that the binding itself puts into it (vonBindung) is not written back. What is typed (getippt) reaches the
    ' row when the field is validated, or when a Leave handler of the field ends the row's edit, as .NET's
    ' EndCurrentEdit takes it: until then the row holds the stored value. A value written at once (BindungSchreiben, as
    ' .NET writes none before validation) or the end of the edit begun here makes the binding push the row into every
    ' field: that push leaves what is typed. A value written to the column of a typed field replaces what is typed
    ' there, unless it is that text (as a label showing the typed text writes it). Validating a field that was not typed
    ' writes nothing (.NET's binding pulls only a changed value), so what the code put into the row is kept.
    ' A value the column can't take stays in the field, as with .NET's validation.
    Private vonBindung As Boolean
    ''' <summary>
    ''' True while the text holds typed input that has not yet been written to the row.
    ''' </summary>
    Private getippt As Boolean
    ''' <summary>
    ''' Shared by all fields: it is above zero while any field writes a binding or closes a row
    ''' edit, which tells the Text setters to keep typed text.
    ''' </summary>
    Private Shared bindungenSchreiben As Integer
    ''' <summary>
    ''' True during WertSchreiben, so Bindung_Parse converts the text instead of returning the row
    ''' value.
    ''' </summary>
    Private schreibt As Boolean
    ''' <summary>
    ''' True only while WndProc handles a key, character or paste message.
    ''' </summary>
    Private Taste As Boolean
    Public Sub New()
        InitializeComponent()
        AddHandler DataBindings.CollectionChanged, AddressOf Bindung_Hinzugefügt
    End Sub

    Private Sub Bindung_Hinzugefügt(sender As Object, e As System.ComponentModel.CollectionChangeEventArgs)
        Dim b = TryCast(e.Element, Binding)
        ' Only Text bindings are handled; other properties and removals are ignored.
        If e.Action <> System.ComponentModel.CollectionChangeAction.Add OrElse b Is Nothing OrElse b.PropertyName <> "Text" Then Exit Sub
        ' Format fires just before the binding pushes a row value into the control, so the Text
        ' assignment that follows is known to come from the binding.
        AddHandler b.Format, Sub() vonBindung = True
        AddHandler b.Parse, AddressOf Bindung_Parse
    End Sub

    Private Sub Bindung_Parse(sender As Object, e As ConvertEventArgs)
        Dim b = CType(sender, Binding)
        ' Text that was not typed is not converted: the row's current value is returned, so
        ' validation stores what the row already holds and keeps values written by code.
        If Not getippt AndAlso Not schreibt Then
            e.Value = Zeilenwert(b)
            Return
        End If
        Dim typ = If(Nullable.GetUnderlyingType(e.DesiredType), e.DesiredType)
        Dim zahl As Decimal
        ' Type codes SByte through Decimal cover the integral and floating-point types.
        ' NumberStyles.Number accepts grouping, so "1.200,00" gives 1200 under dot grouping with
        ' comma decimals; text that fails to parse is left to the binding's own conversion.
        If Type.GetTypeCode(typ) >= TypeCode.SByte AndAlso Type.GetTypeCode(typ) <= TypeCode.Decimal AndAlso
                Decimal.TryParse(CStr(e.Value), NumberStyles.Number, CultureInfo.CurrentCulture, zahl) Then
            e.Value = Convert.ChangeType(zahl, typ)
        ElseIf typ Is GetType(Date) AndAlso CStr(e.Value) = "" Then
            ' An emptied date is the zero date that the field shows for "" (the binding would make it 01.01.0001).
            e.Value = #12/30/1899#
        End If
    End Sub

    ' The value of the binding's column in its current row.
    Private Shared Function Zeilenwert(b As Binding) As Object
        ' Finds the column by name, ignoring case, and reads it from the manager's Current item.
        Return b.BindingManagerBase.GetItemProperties().Find(b.BindingMemberInfo.BindingField, True).GetValue(b.BindingManagerBase.Current)
    End Function

    ''' <summary>
    ''' Writes one binding's value to the row, then brings the other InputFields bound to the same
    ''' column of the same manager back in step.
    ''' </summary>
    Public Shared Sub BindungSchreiben(b As Binding)
        ' Raised around WriteValue so that the pushes it causes into typed fields are dropped by
        ' their Text setters; Finally restores the count even when WriteValue throws.
        bindungenSchreiben += 1
        Try
            b.WriteValue()
        Finally
            bindungenSchreiben -= 1
        End Try
        Dim wert = Convert.ToString(Zeilenwert(b))
        For Each andere In b.BindingManagerBase.Bindings.Cast(Of Binding)().Where(Function(x) x IsNot b AndAlso TypeOf x.Control Is InputField AndAlso
                String.Equals(x.BindingMemberInfo.BindingField, b.BindingMemberInfo.BindingField, StringComparison.OrdinalIgnoreCase)).ToList()
            Dim feld = CType(andere.Control, InputField)
            ' A typed field that shows a different text loses its typed state and reloads the row
            ' value; one whose text equals the row value keeps its input.
            If feld.getippt AndAlso feld.Text <> wert Then
                feld.getippt = False
                andere.ReadValue()
            End If
        Next
    End Sub

    ''' <summary>
    ''' A binding whose column can't take the value throws, which is ignored, so the text stays in
    ''' the field and the other bindings are still written.
    ''' </summary>
    Private Sub WertSchreiben()
        schreibt = True
        For Each b As Binding In DataBindings
            Try
                BindungSchreiben(b)
            Catch ex As Exception
            End Try
        Next
        schreibt = False
    End Sub

    ''' <summary>
    ''' A change made by the binding clears getippt, and a change from a key or paste message sets
    ''' it. Any other change comes from code and is written to the row at once. The TextChanged
    ''' handlers run only after this.
    ''' </summary>
    Protected Overrides Sub OnTextChanged(e As EventArgs)
        If vonBindung Or Taste Then
            getippt = Not vonBindung
        Else
            WertSchreiben()
        End If
        MyBase.OnTextChanged(e)
    End Sub

    Protected Overrides Sub OnValidated(e As EventArgs)
        ' Validation has written the typed value through the binding, so the text no longer counts
        ' as typed.
        getippt = False
        MyBase.OnValidated(e)
    End Sub

    ''' <summary>
    ''' Rows watched during the current OnLeave, shared with Zeile_Geändert.
    ''' </summary>
    Private zeilen As New List(Of DataRow)
    ''' <summary>
    ''' For typed text, an edit is begun on each bound row and RowChanged is watched while the Leave
    ''' handlers run, so an EndCurrentEdit in them pulls the typed value first.
    ''' </summary>
    Protected Overrides Sub OnLeave(e As EventArgs)
        zeilen.Clear()
        Dim begonnen As New List(Of DataRow)
        If getippt Then
            For Each b As Binding In DataBindings
                ' A manager with no position (Position < 0), or an item that is not a DataRowView,
                ' is skipped.
                Dim zeile = TryCast(If(b.BindingManagerBase Is Nothing OrElse b.BindingManagerBase.Position < 0, Nothing, b.BindingManagerBase.Current), DataRowView)
                If zeile IsNot Nothing Then
                    ' A row already in edit (the binding of another column began it) is watched as it is.
                    If Not zeile.Row.HasVersion(DataRowVersion.Proposed) Then
                        zeile.Row.BeginEdit()
                        begonnen.Add(zeile.Row)
                    End If
                    zeilen.Add(zeile.Row)
                    AddHandler zeile.Row.Table.RowChanged, AddressOf Zeile_Geändert
                End If
            Next
        End If
        ' The Leave handlers run here, while the rows are watched.
        MyBase.OnLeave(e)
        ' Raised while the edits close, so that the resulting pushes leave typed text in place.
        bindungenSchreiben += 1
        Try
            For Each zeile In zeilen
                RemoveHandler zeile.Table.RowChanged, AddressOf Zeile_Geändert
                ' Only edits begun here and still open are closed.
                If Not begonnen.Contains(zeile) OrElse Not zeile.HasVersion(DataRowVersion.Proposed) Then Continue For
                ' An edit that changed no column is cancelled, so the row raises no change;
                ' otherwise the edit is ended.
                If zeile.Table.Columns.Cast(Of DataColumn).All(Function(s) Equals(zeile(s, DataRowVersion.Proposed), zeile(s, DataRowVersion.Current))) Then zeile.CancelEdit() Else zeile.EndEdit()
            Next
        Finally
            bindungenSchreiben -= 1
        End Try
        alreadyFocused = False
    End Sub

    ' A Leave handler's EndCurrentEdit ended the row's edit: the typed value follows, before the handler saves.
    Private Sub Zeile_Geändert(sender As Object, e As DataRowChangeEventArgs)
        If Not getippt OrElse e.Action <> DataRowAction.Change OrElse Not zeilen.Contains(e.Row) Then Exit Sub
        ' Cleared first, so the write is not repeated for a later RowChanged of the same row.
        getippt = False
        WertSchreiben()
        ' WertSchreiben may leave the row in edit; the edit is ended so that the handler saves the
        ' typed value.
        If e.Row.HasVersion(DataRowVersion.Proposed) Then e.Row.EndEdit()
    End Sub
    ''' <summary>
    ''' MyBase.OnGotFocus runs the GotFocus handler first, so SelectAll selects the text already
    ''' reformatted.
    ''' </summary>
    Protected Overrides Sub OnGotFocus(e As EventArgs)
        MyBase.OnGotFocus(e)
        ' if focus got by tab-key (or by code), we use just normal behaviour
        If Control.MouseButtons = MouseButtons.None Then
            Me.SelectAll()
            alreadyFocused = True
        End If
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal mevent As MouseEventArgs)
        MyBase.OnMouseUp(mevent)
        ' The first mouse-up after focus came by mouse selects all, unless the click dragged a
        ' selection.
        If Not alreadyFocused AndAlso Me.SelectionLength = 0 Then
            alreadyFocused = True
            Me.SelectAll()
        End If
    End Sub

    ''' <summary>
    ''' Splits a date string from the right into year, month and day and rebuilds it as
    ''' day.month.year. Anything after the first space is dropped, and "-", "/" and "*" count as
    ''' separators.
    ''' </summary>
    Private Function DatumZerlegen(ByVal InDatum As String) As String

        Dim iTag As String = FELDTYPE_DAY
        Dim iMonat As String = FELDTYPE_MONTH
        Dim iJahr As String = FELDTYPE_JEAR

        If InStr(InDatum, " ") <> 0 Then
            InDatum = Mid(InDatum, 1, InStr(InDatum, " ") - 1)
        End If
        InDatum = Replace(InDatum, "-", ".")
        InDatum = Replace(InDatum, "/", ".")
        InDatum = Replace(InDatum, "*", ".")
        InDatum = StrReverse(InDatum)

        'Prüfen welche Trennungssymbole verwendet werden
        'unzulässig/nicht vorhanden

        Dim pos As Integer = InStr(InDatum, ".")
        iTag = Nothing
        iMonat = Nothing
        iJahr = Nothing

        If InStr(InDatum, ".") > 0 Then
            iJahr = StrReverse(Mid(InDatum, 1, InStr(InDatum, ".") - 1))
            InDatum = Mid(InDatum, InStr(InDatum, ".") + 1, Len(InDatum))

            If InStr(InDatum, ".") > 0 Then
                iMonat = StrReverse(Mid(InDatum, 1, InStr(InDatum, ".") - 1))
                InDatum = Mid(InDatum, InStr(InDatum, ".") + 1, Len(InDatum))
            End If

            If InStr(InDatum, ".") > 0 Then
                iTag = StrReverse(Mid(InDatum, 1, InStr(InDatum, ".") - 1))
            End If
        End If
        ' Missing parts are filled in: day 01, and month and year from the current date; a month
        ' outside 1 to 12 also becomes the current month.
        If IsNothing(iTag) Then iTag = "01"
        If iMonat = "" Or IsNothing(iMonat) Then iMonat = Now.ToString("MM")
        If iMonat < 1 Or iMonat > 12 Then iMonat = Now.ToString("MM")
        If iJahr = "" Or IsNothing(iJahr) Then iJahr = Now.ToString("yyyy")

        ' A year longer than four characters keeps its first four; the double StrReverse leaves it
        ' unchanged.
        If Len(iJahr) > 4 Then
            iJahr = StrReverse(StrReverse(Mid(iJahr, 1, 4)))
        Else
            If Len(iJahr) = 4 Then
            ElseIf Len(iJahr) < 4 Then
                Dim Heute As String = Now.ToString("yyyy")
                ' A shorter year is prefixed with the leading characters of the current year as
                ' Str renders it, with a space in front, so a two-digit year gets the current
                ' century digits.
                iJahr = Mid(Str(Now.ToString("yyyy")), 1, 5 - Len(iJahr)) & iJahr
            End If
        End If
        InDatum = iTag & "." & iMonat & "." & iJahr

        Return InDatum
    End Function

    ''' <summary>
    ''' Checks whether one more character would exceed MaxWert. Amount separators are not counted:
    ''' with MaxWert 5, "1.234" counts 4 and allows a fifth digit, while "12.345" counts 5 and is
    ''' over. With a selection the check is skipped, because the key replaces the selected text.
    ''' </summary>
    Private Sub MaxPruef()
        Dim txt As String = Text
        If FeldType = EFeldType.Betrag And txt <> "" Then
            txt = Replace(txt, ".", "")
            txt = Replace(txt, ",", "")
        End If
        MaxUeberschritten = False
        If SelectionLength = 0 Then
            If txt.Length + 1 > varMaxWert Then
                StringFehlermeldung()
                MaxUeberschritten = True
            End If
        End If
        If MaxUeberschritten = False Then errProvider.SetError(Me, "")
    End Sub
    Protected Overrides Sub WndProc(ByRef m As Message)
        Try
            Const WM_PASTE As Integer = &H302
            ' Keys, characters and pastes that reach the field are typed; what else changes its text is put there by code.
            Taste = m.Msg = &H100 Or m.Msg = &H102 Or m.Msg = WM_PASTE
            ' A paste is handled here and never passed to the base control; clipboard text that
            ' fits is inserted as it is.
            If m.Msg = WM_PASTE Then
                Dim txt As String
                Dim clipText As String = Clipboard.GetText()
                If varMaxWert = 0 OrElse clipText.Length <= varMaxWert Then
                    SelectedText = clipText
                    errProvider.SetError(Me, "")
                    Exit Sub
                Else
                    StringFehlermeldung()
                    ' Too long: only the first line is kept, cut to MaxWert characters, because
                    ' the loop stops after one pass; with MaxWert 3, a first line "abcdef" inserts
                    ' "abc".
                    Dim array = clipText.Split(ControlChars.Lf)
                    clipText = ""
                    Dim count As Integer = 0

                    For Each txt In array
                        If txt.Length > varMaxWert Then
                            clipText += txt.Substring(0, varMaxWert)
                        Else
                            clipText += txt
                        End If
                        If Interlocked.Increment(count) = 1 Then Exit For
                    Next
                    If count > 0 Then SelectedText = clipText


                End If
                Exit Sub
            End If
            MyBase.WndProc(m)
        Catch ex As Exception
        Finally
            ' Reset on every path, including the paste exits, so later changes made by code are
            ' not taken as typed.
            Taste = False
        End Try
    End Sub

    ''' <summary>
    ''' Marks a sign as misplaced unless the caret is at the start.
    ''' </summary>
    Private Sub minusRichtigPosition()
        minusFehler = False
        If SelectionStart <> 0 Then minusFehler = True
    End Sub
    Private Function Negativ() As Boolean
        If IsNumeric(MyBase.Text) Then
            If CDec(MyBase.Text) < 0 Then Return Negativ
        End If
        Return Not Negativ
    End Function

    Private Function datumFormatCheckMMJJJJ() As Boolean
    End Function
    Private Sub FehlerAusgeben()
        errProvider.SetError(Me, FehlerText)
    End Sub

    Private Sub StringFehlermeldung()
        ' The message names MaxWert, and FehlerAusgeben shows it next to the field.
        FehlerText = "In Eingabefeld wurde die maximal zulässige Stellenanzahl (" & varMaxWert & ") überschritten. " & vbCrLf &
                     "Die zuletzt eingegebene Stelle wird gelöscht"
        FehlerAusgeben()
    End Sub
    Private Sub DatumFehlermeldung()
        MeldungsAusgabe = True
        FehlerText = "In Eingabefeld wurde ein fehlerhaftes Datum (" & Text & ") eingegeben. " & vbCrLf &
                     "Das Feld wird zurückgesetzt. "
        FehlerAusgeben()
    End Sub
    ''' <summary>
    ''' Applies only when grouping is allowed: "###,#0" groups thousands with no decimals, so 1234
    ''' gives 1.234 under dot grouping. formatiert is set even when nothing was formatted.
    ''' </summary>
    Private Sub TausenderFormatierungOhne()
        formatiert = True
        If KeinTausendPkt = False And Text <> "" Then
            Dim str As String = "###,#0"
            Text = Format(CDbl(Text), str)
        End If
    End Sub
    ''' <summary>
    ''' With grouping, "N" uses the culture's default decimal count, and the Text setter then
    ''' reformats with AnzDezimalzahlen. Without grouping, the format is "0." plus one 0 per
    ''' decimal.
    ''' </summary>
    Private Sub TausenderFormatierungMit()
        If Text = "" Then Exit Sub
        If KeinTausendPkt = False Then
            Dim _e = CDec(Text)
            Text = _e.ToString("N", CultureInfo.CurrentCulture)
        Else
            Dim str As String = "0"
            formatiert = True
            If KeinTausendPkt = False And Text <> "" Then
                str = "###,#0"
            End If
            str += "."
            For i As Integer = 0 To AnzDezimalzahlen - 1
                str += "0"
            Next
            Text = CDbl(Text).ToString(str)
        End If
    End Sub

    Private Sub datumTrennzeichen()
        Text = Replace(Text, "-", ".")
    End Sub

    ''' <summary>
    ''' Empty or unparsable text, and dates in December 1899, become the zero date, which the Text
    ''' setter turns into "0"; "0" is accepted as is. Otherwise the month value is rebuilt with day
    ''' 01 and written as MM.yyyy, or as "0" on or before 01.01.1900.
    ''' </summary>
    Private Function datumFormatierenMMJJJJ() As Boolean

        If Trim(Text) = "" Or Not IsDate(Text) Then
            Dim DATy As Date = CDate("30.12.1899")
            Text = DATy.ToString("dd.MM.yyyy")
        Else
            Try
                If CDate(Text).Month = 12 And CDate(Text).Year = 1899 Then
                    Dim DAT As Date = CDate("30.12.1899")
                    Text = DAT.ToString("dd.MM.yyyy")
                End If
            Catch ex As Exception

            End Try
        End If

        If Text = "0" Then Return True
        Dim DAT1 As Date = CDate("01." & Text)
        If DAT1 <= DateValue("01.01.1900") Then
            Text = 0
        Else
            Text = DAT1.ToString("MM.yyyy")
        End If
        Return True
    End Function

    ''' <summary>
    ''' When NullerDatumMitBuchungsJahr is set, FormatDateTest adjusts the input first. Empty or
    ''' unparsable text becomes the zero date, and a valid date is rewritten as dd.MM.yyyy; both go
    ''' through the Text setter.
    ''' </summary>
    Private Function datumFormatierenDDMMJJJJ() As Boolean

        If varNullerDatumMitBuchungsJahr > 0 Then
            FormatDateTest()
        End If

        If Trim(Text) = "" Or Not IsDate(Text) Then
            Dim DAT As Date = CDate("30.12.1899")
            Text = DAT.ToString("dd.MM.yyyy")
            Return True
        Else
            Dim DAT As Date = CDate(Text)
            Text = DAT.ToString("dd.MM.yyyy")
            Return True
        End If

    End Function

    ''' <summary>
    ''' Counts the occurrences with LINQ over the string's characters; KeyPress uses it to allow
    ''' only one sign.
    ''' </summary>
    Public Function CountCharacter(ByVal value As String, ByVal ch As Char) As Integer
        Return value.Count(Function(c As Char) c = ch)
    End Function

    ''' <summary>
    ''' Mode 1 replaces non-dates with today, and mode 2 with today in the year BuJahr; mode 2 also
    ''' moves valid dates into BuJahr by rebuilding them from day and month. The dates are assigned
    ''' as Date and become text through VB's conversion before the Text setter formats them.
    ''' </summary>
    Private Sub FormatDateTest()
        Try
            If BuJahr < 1900 Then
                BuJahr = Today.Year
            End If
            Dim Eingabe As String = Text
            If Trim(Eingabe).Length = 0 Then Exit Sub
            Dim isDatum As Boolean = IsDate(Eingabe)
            If Not isDatum Then
                If NullerDatumMitBuchungsJahr = 0 Then
                    Text = "0"
                ElseIf NullerDatumMitBuchungsJahr = 1 Then
                    Text = Today
                ElseIf NullerDatumMitBuchungsJahr = 2 Then
                    Dim DAT As Date = Today
                    If DAT.Year <> BuJahr Then
                        DAT = CDate(DAT.Day & "." & DAT.Month & "." & BuJahr)
                    End If
                    Text = DAT
                End If
            Else
                Dim DT As Date = CDate(Eingabe)
                If NullerDatumMitBuchungsJahr = 2 And DT.Year <> BuJahr Then
                    DT = CDate(DT.Day & "." & DT.Month & "." & BuJahr)
                End If
                Text = DT
            End If
        Catch ex As Exception
            ' A rebuilt date that doesn't exist in BuJahr, such as 29.02 in a year without it,
            ' throws in CDate: mode 1 then puts in today and mode 2 leaves the text unchanged.
            If NullerDatumMitBuchungsJahr = 0 Then
                Text = "0"
            ElseIf NullerDatumMitBuchungsJahr = 1 Then
                Text = Today
            ElseIf NullerDatumMitBuchungsJahr = 2 Then
            End If
        End Try
    End Sub

End Class
