' Dialog that asks for the object and unit numbers of a new unit and, depending on adrArt, a
' tenant number, handing the entries back through its public fields. The caller sets NeuObjNr,
' NeuBeNr, NeueBnNr, adrArt and ScaleFaktor before showing it, because Load copies them into the
' inputs and AnzeigeLaden then sets which fields and texts appear. OK writes the parsed numbers
' and the chosen option back, while Cancel sets all three numbers to -1.
Imports GlobaleProperties.HvwProperties

''' <summary>
''' Falls eine neue Bestandseinheit angelegt werden soll, erscheint dieses Fester
''' um die notwendigen Schlüsslinformationen oder die Adresse eines 
''' Bestandsnehmers abzufragen. In Abhängigkeit der `adrArt` kann es auch 
''' zum Anlegen eines neuen Bestandsanehmers verwendet werden. Z.B. im Aufgabenplan oder in der Zwischenzeitlichen
''' Bestandsverwaltung.
''' </summary>
Public Class frmBeNeu
    ''' <summary>
    ''' Read by the caller after the dialog closes, where -1 marks a cancelled dialog.
    ''' </summary>
    Public NeuObjNr As Integer = 0
    Public NeuBeNr As Integer = 0
    ''' <summary>
    ''' Set from the new-address option only when OK succeeds, and left unchanged on cancel.
    ''' </summary>
    Public bNeuerBn As Boolean = False
    Public NeueBnNr As Integer = 0
    Public adrArt As frmBeNeu.AdressArt
    ''' <summary>
    ''' Multiplies the form font size at load, so 1.25 turns an 8.25 pt font into about 10.3 pt, and
    ''' 1 keeps the designer size.
    ''' </summary>
    Public ScaleFaktor As Decimal = 1

    Enum AdressArt
        BE = 1
        BN = 2
        SubBN = 3
    End Enum

    Private Sub frmBeNeu_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        inpObjNr.MaxWert = hvwProperties.MaxObjNrLength
        inpObjNr.Text = NeuObjNr
        inpBeNr.Text = NeuBeNr

        'Skalierung übernehmen
        Me.Font = New Drawing.Font(Me.Font.FontFamily, Me.Font.Size * CSng(ScaleFaktor))
        ' With the font already scaled, Font mode lets the control sizes follow the font size.
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font

        If IsNothing(adrArt) Then
            adrArt = AdressArt.BE
        End If

        ' Only the tenant modes prefill the tenant number, since BE mode hides that field.
        Select Case adrArt
            Case AdressArt.BE
            Case Else
                inpBnNr.Text = NeueBnNr

        End Select

        AnzeigeLaden()
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        ' An empty or non-numeric object or unit number keeps the dialog open.
        Dim objNr As Integer
        Dim beNr As Integer
        If Not Integer.TryParse(inpObjNr.Text, objNr) OrElse Not Integer.TryParse(inpBeNr.Text, beNr) Then Exit Sub
        NeuObjNr = objNr
        NeuBeNr = beNr
        Select Case adrArt
            Case AdressArt.BE
            Case Else
                ' Only the modes that show the tenant field read it back, so in BE mode NeueBnNr
                ' keeps the value passed in.
                NeueBnNr = inpBnNr.Text
        End Select

        bNeuerBn = optNeuenBn.Checked
        Me.Close()
    End Sub

    Private Sub cmdAbbrechen_Click(sender As Object, e As EventArgs) Handles cmdAbbrechen.Click
        NeuObjNr = -1
        NeuBeNr = -1
        NeueBnNr = -1
        Me.Close()
    End Sub

    Private Sub AnzeigeLaden()
        Select Case adrArt
            Case AdressArt.BE
                ' BE mode hides the tenant number and its header, so only object and unit numbers
                ' are asked for.
                inpBnNr.Visible = False
                lblBnNrHeader.Visible = False
                lblInfoText.Text = "Um eine Bestandseinheit zu eröffnen, geben Sie bitte eine gültige Objekt- und Bestandseinheitsnummer ein:"
                Me.Text = "Neue Bestandseinheit anlegen"
            Case AdressArt.BN
                lblBnNrHeader.Text = "BnNr"
                inpBnNr.Visible = True
                lblBnNrHeader.Visible = True
                ' BN mode locks the object and unit numbers to the values passed in, while SubBN
                ' leaves them editable.
                inpBeNr.Enabled = False
                inpObjNr.Enabled = False
                lblInfoText.Text = "Sie können entweder eine neue Adresse anlegen oder eine bereits vorhanden über die Auswahlhilfe bestimmen."
                Me.Text = "Neuen Bestandnehmer anlegen"
            Case AdressArt.SubBN
                lblBnNrHeader.Text = "Sub-BnNr"
                inpBnNr.Visible = True
                lblBnNrHeader.Visible = True
                lblInfoText.Text = "Sie können entweder eine neue Adresse anlegen oder eine bereits vorhanden über die Auswahlhilfe bestimmen."
                grpAdrWahl.Text = "Sub-Bestandnehmer soll..."
                Me.Text = "Neuen Sub-Bestandnehmer anlegen"
            Case Else
        End Select

    End Sub

End Class
