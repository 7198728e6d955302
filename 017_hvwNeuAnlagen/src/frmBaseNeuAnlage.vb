''' <summary>
''' Dialog form that collects and confirms the numbers for a new master record, with the kind of
''' record chosen through StammKennz. The caller sets the write-only header properties, StammKennz,
''' OoData, dtStammData and any preset numbers before showing the form. Load adapts and prefills the
''' input fields, and OK parses, validates and checks the numbers for duplicates before asking for
''' confirmation. Every exit closes the form, and the caller then reads the public result fields: on
''' any abort the numbers are reset to -1 and bAbbruchDurchBenutzer or bAbbruchDurchExistsAlready
''' tells why.
''' </summary>
Public Class frmBaseNeuAnlage

    Public WriteOnly Property WindowTitle() As String
        Set(Value As String)
            Me.Text = Value
        End Set
    End Property

    Public WriteOnly Property InfoText() As String
        Set(Value As String)
            lblInfoText.Text = Value
        End Set
    End Property
    Public WriteOnly Property GroupBoxText() As String
        Set(Value As String)
            grpAdrWahl.Text = Value
            ' An empty string hides the group box and any non-empty text shows it, because CBool
            ' of a length is False only for 0.
            grpAdrWahl.Visible = CBool(Value.Length)
        End Set
    End Property
    Public WriteOnly Property NummernHeader() As String
        Set(Value As String)
            lblNummernHeader.Text = Value
        End Set
    End Property
    Public WriteOnly Property ObjNrHeader() As String
        Set(Value As String)
            lblObjNrHeader.Text = Value
        End Set
    End Property
    Public WriteOnly Property BeNrHeader() As String
        Set(Value As String)
            lblBeNrHeader.Text = Value
            ' As with the group box, an empty header hides both the label and its input, so that
            ' number is not asked for.
            inpBeNr.Visible = CBool(Value.Length)
            lblBeNrHeader.Visible = CBool(Value.Length)
        End Set
    End Property

    Public WriteOnly Property BnNrHeader() As String
        Set(Value As String)
            lblBnNrHeader.Text = Value
            inpBnNr.Visible = CBool(Value.Length)
            lblBnNrHeader.Visible = CBool(Value.Length)
        End Set
    End Property

    Public WriteOnly Property NeuanlageMsgBox() As String
        Set(Value As String)
            ' Only a prefix: the OK handler appends the formatted numbers and " neueröffnen ?"
            ' before it shows the confirmation.
            varNeuAnlageMsgbox = Value
        End Set
    End Property

    Public ScaleFaktor As Decimal = 1D
    Public NeueObjNr As Integer = 0
    Public NeueBeNr As Integer = 0
    Public bNeuerBn As Boolean = False
    Public NeueBnNr As Integer = 0
    ''' <summary>
    ''' -1 is used as the "no value" marker here and in the abort routines, because 0 is a valid
    ''' number.
    ''' </summary>
    Public NeueAdrNr As Integer = -1   ' NeueAdrNr kann auch 0 sein
    Public NeueKundenNr As Decimal = -1   ' dito
    Public newAdressRow As System.Data.DataRow
    Public bNeueAdrAnlegen As Boolean
    Public bAbbruchDurchBenutzer As Boolean = False
    Public bAbbruchDurchExistsAlready As Boolean = False
    ''' <summary>
    ''' Passed unchanged to the duplicate checks in the OK handler.
    ''' </summary>
    Public dtStammData As DataTable
    ''' <summary>
    ''' Looked up by ObjNummer to confirm that the object exists for Be and He; when it is Nothing
    ''' that check is skipped.
    ''' </summary>
    Public OoData As DataTable

    Private varNeuAnlageMsgbox As String


    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' In der Folge "Me.Font = ..." und nicht "Me.Font.size = ..." schreiben, da:  "Font is read only" !
        Me.Font = New Font(Font.FontFamily, Font.Size * ScaleFaktor)
        ' Die folgende Änderung hilft nicht weiter, man muss die Komponenten anders anpassen:
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Enum StammKz
        Obj
        Be
        Bn
        He
        Debitor
        Kreditor
        SubBn
        Adresse
        Versandadresse
        BnStamm
        Kunde
    End Enum

    Public WriteOnly Property StammKennz() As StammKz
        Set(Value As StammKz)
            varStammKennz = Value
        End Set
    End Property

    Private varStammKennz As StammKz


    Private Sub cmdAbbrechen_Click(sender As System.Object, e As System.EventArgs) Handles cmdAbbrechen.Click
        AbbruchDurchBenutzer()
    End Sub

    Private Function ObjExists() As Boolean
        ' Builds a DataTable.Select filter such as "ObjNummer = 42", and no matching row means the
        ' object is missing.
        If OoData.Select("ObjNummer = " & NeueObjNr.ToString()).Length = 0 Then
            MsgBox("Objektummer " & inpObjNr.Text & " ist nicht vorhanden.", MsgBoxStyle.Exclamation, "falsche Objektnummer")
            ' The form stays open with focus on the object number, so the user can correct it.
            inpObjNr.Focus()
            ObjExists = False
        Else
            ObjExists = True
        End If
    End Function

    Private Sub cmdOK_Click(sender As System.Object, e As System.EventArgs) Handles cmdOK.Click

        ' Plausiprüfungen:
        ' wenn Objektdaten neu anzulegen sind: 
        If varStammKennz = StammKz.Debitor Or varStammKennz = StammKz.Kreditor Then

            ' For Debitor and Kreditor the first field holds a customer number as Decimal, and
            ' NeueObjNr keeps whatever the caller preset.
            If Not Decimal.TryParse(inpObjNr.Text, NeueKundenNr) Then
                NeueKundenNr = -1
            End If
        Else
            If Not Integer.TryParse(inpObjNr.Text, NeueObjNr) Then
                NeueObjNr = -1
            End If
        End If

        ' wenn weder BE noch Kreditor aktiviert ist, kann NeueObjnr = 0 sein, nicht aber wenn Kunde oder Kreditor angelegt wird
        If (NeueObjNr <= 0) And NeueKundenNr <= 0 Then
            AbbruchDurchBenutzer()
        Else
            ' An empty or hidden field fails to parse and yields -1, which the per-kind checks
            ' below treat as missing.
            If Not Integer.TryParse(inpBeNr.Text, NeueBeNr) Then
                NeueBeNr = -1
            End If
            If Not Integer.TryParse(inpBnNr.Text, NeueBnNr) Then
                NeueBnNr = -1
            End If

            If Not IsNothing(OoData) Then
                ' Unlike the duplicate check, a missing object does not close the form; the
                ' handler just returns so the user can retry.
                If (varStammKennz = StammKz.Be Or varStammKennz = StammKz.He) And Not IsNothing(OoData) Then
                    If Not ObjExists() Then
                        Exit Sub
                    End If
                End If
            End If
            ' jetzt sämtliche Konstanzen durchgehen, ob es sie schon gibt:
            Select Case varStammKennz
                Case StammKz.Be
                    ' Only these four kinds are checked for duplicates, so for the others the flag
                    ' keeps its prior value.
                    bAbbruchDurchExistsAlready = BeExistsAlready(dtStammData, NeueObjNr, NeueBeNr)
                Case StammKz.Debitor
                    bAbbruchDurchExistsAlready = KundeExistsAlready(dtStammData, NeueKundenNr, StammKz.Debitor)
                Case StammKz.He
                    bAbbruchDurchExistsAlready = HeExistsAlready(dtStammData, NeueObjNr, NeueBeNr)
                Case StammKz.Kreditor
                    bAbbruchDurchExistsAlready = KundeExistsAlready(dtStammData, NeueKundenNr, StammKz.Kreditor)
            End Select
            If bAbbruchDurchExistsAlready Then
                AbbruchDurchExistsAlready()
                Exit Sub
            End If
            ' Read only after all checks have passed, so it is stored only on the way to the
            ' confirmation.
            bNeueAdrAnlegen = optNeuenBn.Checked

            Select Case varStammKennz
                Case StammKz.Obj, StammKz.Debitor, StammKz.Kreditor
                    ' IIf picks the display: Obj 42 becomes "00042", while a customer number is
                    ' shown unpadded.
                    varNeuAnlageMsgbox += IIf(varStammKennz = StammKz.Obj, Format(NeueObjNr, "00000"), NeueKundenNr.ToString)
                Case StammKz.Be, StammKz.He
                    ' Be and He need a positive Be number, otherwise this counts as a user abort.
                    ' For example, 42 and 7 append "00042 0007".
                    If Not NeueBeNr > 0 Then
                        AbbruchDurchBenutzer()
                        Exit Sub
                    Else
                        varNeuAnlageMsgbox += Format(NeueObjNr, "00000") & " " &
                                              Format(NeueBeNr, "0000")
                    End If
                Case StammKz.Bn, StammKz.SubBn
                    If Not NeueBnNr > 0 Then
                        AbbruchDurchBenutzer()
                        Exit Sub
                    Else
                        ' For example, 42, 7 and 3 append "00042 0007 03". Kinds not listed append
                        ' nothing to the prefix.
                        varNeuAnlageMsgbox += Format(NeueObjNr, "00000") & " " &
                                      Format(NeueBeNr, "0000") & " " &
                                      Format(NeueBnNr, "00")
                    End If
            End Select

            If MsgBox(varNeuAnlageMsgbox & " neueröffnen ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Bitte bestätigen Sie") = MsgBoxResult.No Then
                AbbruchDurchBenutzer()
            Else
                ' Closing after Yes leaves the parsed numbers in place and both abort flags False,
                ' which is how the caller recognizes success.
                Me.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same reset as AbbruchDurchBenutzer, but it sets the other flag so the caller can tell a
    ''' duplicate apart from a cancel.
    ''' </summary>
    Private Sub AbbruchDurchExistsAlready()
        NeueObjNr = -1
        NeueBnNr = -1
        NeueBeNr = -1
        NeueKundenNr = -1
        bAbbruchDurchExistsAlready = True
        Me.Close()
    End Sub

    Private Sub AbbruchDurchBenutzer()
        NeueObjNr = -1
        NeueBnNr = -1
        NeueBeNr = -1
        NeueKundenNr = -1
        bAbbruchDurchBenutzer = True
        Me.Close()
    End Sub

    Private Sub frmBaseNeuAnlage_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Wird jedesmal aufgerufen, wenn der Form geschlossen wird.
    End Sub

    ''' <summary>
    ''' Also invoked directly from ProcessCmdKey. Answering No leaves the form open and the fields
    ''' unchanged.
    ''' </summary>
    Private Sub frmBaseNeuAnlage_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' ProcessCmdKey passes Escape here before the cancel button can take it. The user is
            ' asked to confirm before cancelling.
            If MsgBox("Wollen Sie die Neuanlage wirklich abbrechen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Abbrechen?") = MsgBoxResult.Yes Then
                AbbruchDurchBenutzer()
            End If
        End If
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        ' Escape is taken here, before the cancel button can handle it, so the confirmation is shown.
        If keyData = Keys.Escape Then
            ' Returning True marks Escape as handled, so the base processing never sees it.
            frmBaseNeuAnlage_KeyDown(Me, New KeyEventArgs(keyData))
            Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub frmBaseNeuAnlage_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '' bei Kunden und Kreditoren ist nur das Feld der Kundennummer sichtbar, alles andere ist ausgeblendet
        If varStammKennz = StammKz.Debitor Or varStammKennz = StammKz.Kreditor Then
            ' In customer mode the object-number field is reused for the customer number: it is
            ' widened and shifted, and its header is hidden.
            inpObjNr.MaxWert = 12
            inpObjNr.FeldType = InputFeld.InputField.EFeldType.Betrag
            inpObjNr.Left += 40
            inpObjNr.Width = 124
            lblObjNrHeader.Visible = False
        Else
            ' The length limit for object numbers comes from the global program properties.
            inpObjNr.MaxWert = GlobaleProperties.HvwProperties.hvwProperties.MaxObjNrLength
        End If
        ' Prefills with the caller's preset values; unset fields show their default "0".
        inpObjNr.Text = NeueObjNr
        inpBeNr.Text = NeueBeNr
        inpBnNr.Text = NeueBnNr
        If varStammKennz = StammKz.Bn Or varStammKennz = StammKz.SubBn Then
            ' For Bn and SubBn all numbers must be preset by the caller, and OK still requires the
            ' Bn number to be positive.
            inpObjNr.Enabled = False
            inpBeNr.Enabled = False
            inpBnNr.Enabled = False
        End If
    End Sub

    Private Sub AuswNummern_KeyPress(sender As Object, e As KeyPressEventArgs) Handles inpObjNr.KeyPress, inpBeNr.KeyPress, inpBnNr.KeyPress
        ' Only digits and Backspace get through, so signs and decimal separators cannot be typed,
        ' even in the customer-number field.
        e.Handled = Not (Char.IsDigit(e.KeyChar) Or e.KeyChar = ControlChars.Back)
    End Sub
End Class
