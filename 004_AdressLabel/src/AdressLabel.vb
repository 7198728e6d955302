' A Windows Forms user control shows the formatted address for one address number and offers menu
' actions to assign an existing address, create a new one, edit the current one, sync from a bound
' data row, or mail the contact. Assigning AdressNummer is the central step, because its setter
' calls BuildAdressLabel, which refreshes the label text, name and menu states from the Adresse
' object. Adresse should therefore be set before numbers are assigned, or only the number caption
' is filled. Changes are handed to mdlNeueAdresse routines and then reported through the
' UpdateStammDaten event.
Imports hvwZwInfo
Imports hvwNeuAnlagen

Public Class AdressLabel : Inherits System.Windows.Forms.UserControl

    Public Event UpdateStammDaten As EventHandler

#Region "Eigenschaften"

    Private varInfo As hvwZwInfo.hvwZwInfo
    Private varVersandAdresse As Boolean
    Private varAdressNummer As Int32
    Private varAdressName As String

    Private varStammKz As frmBaseNeuAnlage.StammKz
    Private objAdresse As hvwAdressStamm.hvwAdressObjekt
    Private varInitAnschriftTable As DataTable
    Private varBnRow As DataRow
    Private varMailAdr As String

    ''' <summary>
    ''' True only while a menu handler runs Aendere, so handlers of UpdateStammDaten raised inside
    ''' that call can tell the change came from these menu items.
    ''' </summary>
    Public adresseWurdeDurchAuswahlhilfeGeändert As Boolean

    Public Property VersandAdresse() As Boolean
        Get
            VersandAdresse = varVersandAdresse
        End Get
        Set(value As Boolean)
            varVersandAdresse = value
        End Set
    End Property
    Public Property AdressNummer() As Int32
        Get
            AdressNummer = varAdressNummer
        End Get
        Set(value As Integer)
            ' Re-assigning the same positive number does nothing. Re-assigning 0 still rebuilds,
            ' and a negative value is stored without a rebuild. For example, 5 to 5 exits, 0 to 0
            ' rebuilds, and 5 to -1 stores -1 but leaves the label untouched.
            If (varAdressNummer = value And value > 0) Then
                Exit Property
            End If
            varAdressNummer = value
            If (varAdressNummer >= 0) Then BuildAdressLabel()
        End Set
    End Property
    Public Property AdressName() As String
        Get
            AdressName = varAdressName
        End Get
        Set(value As String)
            varAdressName = value
        End Set
    End Property
    Public Property StammKz() As hvwNeuAnlagen.frmBaseNeuAnlage.StammKz
        Get
            StammKz = varStammKz
        End Get
        Set(value As hvwNeuAnlagen.frmBaseNeuAnlage.StammKz)
            varStammKz = value
        End Set
    End Property
    Public Property Info() As hvwZwInfo.hvwZwInfo
        Get
            Info = varInfo
        End Get
        Set(value As hvwZwInfo.hvwZwInfo)
            varInfo = value
        End Set
    End Property
    Public Property Adresse() As hvwAdressStamm.hvwAdressObjekt
        Get
            Adresse = objAdresse
        End Get
        Set(value As hvwAdressStamm.hvwAdressObjekt)
            objAdresse = value
        End Set
    End Property

    Public Property InitAnschriftTable As DataTable
        Get
            InitAnschriftTable = varInitAnschriftTable
        End Get
        Set(value As DataTable)
            varInitAnschriftTable = value
        End Set
    End Property

    Public Property BnRow As DataRow
        Get
            BnRow = varBnRow
        End Get
        Set(value As DataRow)
            varBnRow = value
        End Set
    End Property

#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Menu-Events"

    Public Overridable Sub tsVorhandeneAdrZuweisen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsVorhandeneAdrZuweisen.Click
        adresseWurdeDurchAuswahlhilfeGeändert = True
        Aendere(False)
        adresseWurdeDurchAuswahlhilfeGeändert = False
    End Sub

    Public Overridable Sub tsNeueAdrAnlegen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsNeueAdrAnlegen.Click
        adresseWurdeDurchAuswahlhilfeGeändert = True
        Aendere(True)
        adresseWurdeDurchAuswahlhilfeGeändert = False
    End Sub

    Private Function AufVorhandenAendern() As DataRow
        Return mdlNeueAdresse.VorhandeneAdresseZuweisen(varInfo, Nothing, False)
    End Function
    Private Function AufNeuAendern() As DataRow
        ' The initial address table is passed only when StammKz is 1 or 2, a table is set and this
        ' is not a shipping address; otherwise Nothing is passed.
        If (varStammKz = 2 Or varStammKz = 1) And Not IsNothing(InitAnschriftTable) And Not varVersandAdresse Then
            Return mdlNeueAdresse.NeueAdresseAnlegen(varInfo, InitAnschriftTable, varStammKz, True, varVersandAdresse, -1)
        Else
            Return mdlNeueAdresse.NeueAdresseAnlegen(varInfo, Nothing, varStammKz, True, varVersandAdresse, -1)
        End If
    End Function

    Private Sub Aendere(ByVal bNeueAnlegen As Boolean)
        ' Only negative numbers are rejected here, so 0 still allows assigning or creating.
        If ValidAdrNr() = False Then Exit Sub

        Dim dRow As DataRow
        If bNeueAnlegen Then
            dRow = AufNeuAendern()
        Else
            dRow = AufVorhandenAendern()
        End If
        If IsNothing(dRow) Then
            Info.NotifyService.ShowBalloonTip(5000, "Abbruch", "Änderung durch Anwender abgebrochen.", System.Windows.Forms.ToolTipIcon.Info)
        Else
            ' The old number is captured before the setter overwrites it, because both sync calls
            ' receive old and new numbers.
            Dim BisherigeAdrNr As Integer = AdressNummer
            ' This goes through the property setter, so the label is rebuilt unless the chosen
            ' number equals the current positive one.
            AdressNummer = CInt(dRow!ADRNummer)
            ' The first sync always passes False for the new-address flag. The event follows, and
            ' a second sync with the real flag runs only for a positive number.
            mdlNeueAdresse.StammTabellenAbgleich(Me.objAdresse, varAdressNummer, varStammKz, False, varVersandAdresse, BisherigeAdrNr)
            RaiseEvent UpdateStammDaten(Me, EventArgs.Empty)
            If AdressNummer > 0 Then mdlNeueAdresse.StammTabellenAbgleich(Me.objAdresse, varAdressNummer, StammKz, bNeueAnlegen, varVersandAdresse, BisherigeAdrNr)
        End If
    End Sub
#End Region


    Public Overridable Sub tsDerzeitigeAdrBearbeiten_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsDerzeitigeAdrBearbeiten.Click
        Bearbeite()
    End Sub

    Private Sub Bearbeite()
        If ValidAdrNr() = False Then Exit Sub

        ' Editing reuses NeueAdresseAnlegen with False and the current number. A Nothing result
        ' ends the edit with no sync and no event.
        Dim dRow As DataRow = mdlNeueAdresse.NeueAdresseAnlegen(varInfo, InitAnschriftTable, varStammKz, False, varVersandAdresse, varAdressNummer)
        If IsNothing(dRow) Then Return

        mdlNeueAdresse.StammTabellenAbgleich(Me.objAdresse, varAdressNummer, varStammKz, False, varVersandAdresse, -1)
        ' Called explicitly because the number is unchanged, so no setter rebuild happens.
        BuildAdressLabel()
        ' In VB, And binds tighter than Or. The event fires for StammKz 2 or 6 only when this is
        ' not a shipping address, and for 3, 4 or 5 always.
        If (varStammKz = 2 Or varStammKz = 6) And Not varVersandAdresse _
        Or (varStammKz = 3 Or varStammKz = 4 Or varStammKz = 5) Then
            RaiseEvent UpdateStammDaten(Me, EventArgs.Empty)
        End If
    End Sub

    Public Overridable Sub tsSyncVon32_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsSyncVon32.Click
        ' Without a bound row the click is ignored.
        If IsNothing(BnRow) Then Exit Sub
        Dim myAktualStamm As New hvwAdressStamm.hvwAktualisiereStamm(Info)
        myAktualStamm.AktualStammDaten(-1, BnRow, hvwAdressStamm.hvwAktualisiereStamm.AdressenTyp.BN)
        ' Assigning through the setter may already rebuild the label. The rebuild below repeats it
        ' after the event handlers have run.
        AdressNummer = myAktualStamm.AdressNummer
        myAktualStamm.CloseDatabase()
        myAktualStamm = Nothing
        RaiseEvent UpdateStammDaten(Me, EventArgs.Empty)
        BuildAdressLabel()
    End Sub

    Private Function ValidAdrNr() As Boolean
        If varAdressNummer < 0 Then
            MsgBox("Adressnummer < 0 ist ungültig. Abbruch...")
            Return False
        Else
            Return True
        End If
    End Function

    Public Sub BuildAdressLabel()
        ' The number caption is updated even when no Adresse object is set.
        tslblAdrNr.Text = "Adressnummer: " & varAdressNummer.ToString

        If IsNothing(Adresse) Then Return

        lblAdresseText.Text = Adresse.getAdresse(varAdressNummer, True, True)
        ' Ampersands are doubled so the label shows them literally instead of reading them as
        ' mnemonic prefixes.
        lblAdresseText.Text = lblAdresseText.Text.Replace("&", "&&")
        AdressName = Adresse.getAdressName(varAdressNummer, True, False).Replace("&", "&&")
        ' Editing is enabled only for positive numbers other than 999999, and the sync item is
        ' visible only for 999999.
        tsDerzeitigeAdrBearbeiten.Enabled = varAdressNummer > 0 And Not varAdressNummer = 999999
        tsSyncVon32.Visible = (varAdressNummer = 999999)

        varMailAdr = Adresse.getKontaktEmail(varAdressNummer)
        ' Whitespace-only mail addresses trim to length 0 and leave the mail item disabled.
        tsSendMailToAdr.Enabled = Trim(varMailAdr).Length > 0

    End Sub

    Private Sub tsSendMailToAdr_Click(sender As Object, e As EventArgs) Handles tsSendMailToAdr.Click

        Try
            ' Opens the system's default mailto handler. Any exception from the launch is caught
            ' and discarded without a message.
            System.Diagnostics.Process.Start("mailto:" & varMailAdr)
        Catch ex As Exception
        End Try
    End Sub


End Class
