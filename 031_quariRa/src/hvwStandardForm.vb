' A base form that other forms inherit: it provides a shared toolbar with record navigation, save,
' print and help buttons, plus a menu bar, an address context menu, a blinking tips button and
' hooks for update checks. Call init first, because it wires the shared info object, the error
' handler and the funktionen helper, and it also decides the default for the company logo.
' SetToolstrip rebuilds the toolbar images and then passes comma lists of toolbar indices to
' Disablor and Visablor, which switch those items off. When the form loads it tracks every data
' binding so that values set in bound controls reach their rows. Save, toolbar clicks and
' ValidateChildren write or validate only the field that has focus. F1 and the help button turn
' the focused control or tab page into a help topic through funktionen.
Imports hvwDBCon.DBCon
Imports combit.ListLabel24.Preview
Imports System.Text.RegularExpressions
Imports hvwZwInfo.Zugriffsrechte
Imports System.IO

Public Class hvwStandardForm
    Public Info As hvwZwInfo.hvwZwInfo
    ''' <summary>
    ''' init replaces this instance with Info.AllgError. Until init runs, this instance is what
    ''' FormClosing and Load set IsClosing on.
    ''' </summary>
    Public WithEvents err As hvwAllgError.hvwAllgError = New hvwAllgError.hvwAllgError
    Public funktionen As New quariRa
    Public hvwPrinter As hvwPrintDialog
    ''' <summary>
    ''' Both timestamps start at the time the form is created. checkForUpdate compares against
    ''' lastSelect, and this class never assigns lastSelect again, so any later value must come from
    ''' a subclass.
    ''' </summary>
    Public lastUpdate As Date = Now
    Public lastSelect As Date = Now
    Public CancelClose As Boolean = False
    Public FormGeladen As Boolean = False
    Public bDruckAbbrechen As Boolean = False
    Public mitFirmenLogo As Boolean = False
    ''' <summary>
    ''' Set this before init and SetToolstrip. It decides whether the logo default is read, whether
    ''' toolbar item 18 is enabled and visible, and which letterhead image is shown.
    ''' </summary>
    Public druckSupportsBriefkopf As Boolean = False
    ''' <summary>
    ''' These are the default lists SetToolstrip uses, and each entry is a toolbar item index. The
    ''' parser only sees numbers that are followed by a comma, so every entry, including the last,
    ''' needs a trailing comma.
    ''' </summary>
    Public Const toolstripEna As String = "1,2,8,9,10,11,14,15,17,18,"
    Public Const toolstripVis As String = "8,9,14,15,17,18,"
    Public userRechteAufsForm As hvwZwInfo.Zugriffsrechte.Berechtigung
    Public bNoAutoRefresh As Boolean = False
    Public hlpTopicId As String = String.Empty ' setzt die TopicId für Hilfe-Dokumente
    Public hlpAufrufArt As String = String.Empty
    Public bDesignLLMode As Boolean = False
    Public bDruckFormular As Boolean = False
    Public keinPDFExport As Boolean = False
    Public inDruckVerarbeitung As Boolean = False
    Public FormAufrufVonEinemTab As Boolean = False
    ''' <summary>
    ''' Counts Timer1 ticks while the tips button blinks. ErstelleTippsUndTricksButton resets it,
    ''' and Timer1_Tick stops the blinking when it reaches 6.
    ''' </summary>
    Private tick As Byte = 0

    ''' <summary>
    ''' The order matters: err.init and funktionen.init both read Info, so Info must be set first.
    ''' The logo default is only read when a subclass has already set druckSupportsBriefkopf.
    ''' </summary>
    Public Overridable Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
        ' HilfeAufruf reads this path later and shows nothing when no file exists there.
        hlpProvider.HelpNamespace = Info.InfoPfad
        err = Info.AllgError
        err.init(Info)
        funktionen.init(err, Info)
        If druckSupportsBriefkopf Then
            mitFirmenLogo = funktionen.DruckeMitFirmenLogo(Info)
        End If
        ' KeyPreview lets hvwStandardForm_KeyDown see F1 before the focused control handles it.
        Me.KeyPreview = True
    End Sub
    Public Overridable Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosing
    End Sub
    ''' <summary>
    ''' VisibleChanged fires when the form is shown as well as when it is hidden, so
    ''' funktionen.DatenbankenSchließen runs on showing, hiding and closing, and may run more than
    ''' once per form.
    ''' </summary>
    Public Sub FormSchließt() Handles Me.VisibleChanged, Me.FormClosing
        funktionen.DatenbankenSchließen()
    End Sub
    Public Overridable Sub initUpdate()
        lastUpdate = Now()
    End Sub
    Public Function getLastUpdate() As Date
        Return lastUpdate
    End Function
    ''' <summary>
    ''' The test is strictly later. A dat equal to lastSelect returns False, and a dat one second
    ''' after it returns True.
    ''' </summary>
    Public Function checkForUpdate(ByVal dat As Date) As Boolean
        If dat > lastSelect Then
            Return True
        Else
            Return False
        End If
    End Function
    ' Standardbuttons ------------------------------------------------
    ' Under Mono, EndCurrentEdit takes no typed value into its row (.NET's takes it): Speichern writes what the field
    ' with the focus shows before the form saves.
    Private Sub FokusFeldSchreiben(sender As Object, e As EventArgs) Handles tscmdSpeichern.Click
        ' Starting at the form, the loop steps into whichever child ContainsFocus until it reaches
        ' the control that is itself Focused. If no child contains the focus, FirstOrDefault
        ' yields Nothing and no binding is written. If the form itself has focus, the form's own
        ' bindings are written.
        Dim feld As Control = Me
        While feld IsNot Nothing AndAlso Not feld.Focused
            feld = feld.Controls.Cast(Of Control).FirstOrDefault(Function(c) c.ContainsFocus)
        End While
        If feld IsNot Nothing Then
            For Each b As Binding In feld.DataBindings
                ' A value that cannot be converted to its column type throws here. The exception
                ' is swallowed so the remaining bindings and the save handlers still run.
                Try
                    b.WriteValue()
                Catch ex As Exception
                End Try
            Next
        End If
    End Sub

    ''' <summary>
    ''' The navigation and command handlers below are empty hooks. A subclass overrides the ones it
    ''' needs, and a toolbar button whose handler is not overridden does nothing.
    ''' </summary>
    Public Overridable Sub tscmdNeu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tscmdNeu.Click
    End Sub
    Public Overridable Sub tscmdLoeschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tscmdLoeschen.Click
    End Sub
    Public Overridable Sub tscmdFirstDS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsMoveFirstDS.Click
    End Sub
    Public Overridable Sub tscmdPrevDS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsMovePrevDS.Click
    End Sub
    Public Overridable Sub tscmdNextDS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsMoveNextDS.Click
    End Sub
    Public Overridable Sub tscmdLastDS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsMoveLastDS.Click
    End Sub
    Public Overridable Sub tscmdAuswahl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsAuswahl.Click
    End Sub
    Public Overridable Sub tscmdPeriode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tscmdPeriode.Click
    End Sub
    Public Overridable Sub tscmdSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tscmdSpeichern.Click
    End Sub
    Public Overridable Sub tscmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tscmdOK.Click
    End Sub
    Public Overridable Sub tscmdAbbruch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tscmdAbbruch.Click
    End Sub
    Public Overridable Sub tscmdPeriodeEnde_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tscmdPeriodeEnde.Click
    End Sub
    Public Overridable Sub tscmdRefresh_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tscmdRefresh.Click
    End Sub
    Public Overridable Sub contextMenuAdrNr_Closed(sender As Object, e As EventArgs) Handles contextMenuAdrNr.Closed
    End Sub
    Public Overridable Sub AutoRefresh()
    End Sub
    Public Overridable Sub tscmdHilfe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tscmdHilfe.Click
        ' sender.name is late-bound, so the clicked button's own name becomes the control name
        ' that funktionen uses to look up the topic.
        HilfeAufruf(sender.name)
    End Sub
    ''' <summary>
    ''' The topic comes from funktionen, using the control name, this form's Name, the product name,
    ''' hlpAufrufArt and an element number. An element number of -1 means no element, and F1 on a
    ''' tab page passes the page index instead. An empty topic id shows no help. The id is kept in
    ''' hlpTopicId.
    ''' </summary>
    Public Overridable Sub HilfeAufruf(ctrlName As String, Optional ctrlElementID As Integer = -1)
        If Not System.IO.File.Exists(hlpProvider.HelpNamespace) Then Exit Sub
        Dim progName As String = Me.ProductName
        hlpTopicId = funktionen.GetHelpTopicId(ctrlName, Me.Name, Info, progName, hlpAufrufArt, ctrlElementID)
        If hlpTopicId.Length > 0 Then
            Help.ShowHelp(Me.ToolBar, hlpProvider.HelpNamespace, HelpNavigator.TopicId, hlpTopicId)
        End If
    End Sub
    Public Overridable Sub tscmdAnrufliste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tscmdAnrufliste.Click
    End Sub
    Public Overridable Sub tscmdDokuVerwaltung(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tscmdDokuVerw.Click
    End Sub
    Public Overridable Sub tscmdTerminVerwaltung(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tscmdTerminVerw.Click
    End Sub
    Public Overridable Sub tscmdFirmenlogo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tscmdFirmenlogo.Click
        ' Images 18 and 19 are the with-logo and without-logo letterhead images, in the order
        ' SetToolstrip adds them to imgToolstrip.
        mitFirmenLogo = Not mitFirmenLogo
        If mitFirmenLogo Then
            tscmdFirmenlogo.ImageIndex = 18
        Else
            tscmdFirmenlogo.ImageIndex = 19
        End If
    End Sub
    Public Overridable Sub tscmdListLabelDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tscmdListLabelDesign.Click
    End Sub
    Public Overridable Sub tscmdTipp_Click(sender As Object, e As EventArgs) Handles tscmdTipp.Click
    End Sub
    ''' <summary>
    ''' The order in which images are added fixes every ImageIndex below, so inserting or removing
    ''' one image shifts all later indices. The two optional lists match toolstripEna and
    ''' toolstripVis.
    ''' </summary>
    Public Overridable Sub SetToolstrip(Optional ByVal EnableArt As String = "1,2,8,9,10,11,14,15,17,18,", _
                Optional ByVal EnableArtVis As String = "8,9,14,15,17,18,")

        Dim b As Integer = 30
        Dim h As Integer = 30
        ' Clearing first means repeated calls rebuild the list from index 0 instead of appending,
        ' so the indices 0 to 21 stay valid.
        imgToolstrip.Images.Clear()  ' Alle vorherigen Bilder löschen
        imgToolstrip.ImageSize = New Size(b, h)
        imgToolstrip.Images.Add(My.Resources.Addnew)
        imgToolstrip.Images.Add(My.Resources.DeleteDS)
        imgToolstrip.Images.Add(My.Resources.Speichern)
        imgToolstrip.Images.Add(My.Resources.FirstDS)
        imgToolstrip.Images.Add(My.Resources.PrevDS)
        imgToolstrip.Images.Add(My.Resources.NextDS)
        imgToolstrip.Images.Add(My.Resources.LastDS)
        imgToolstrip.Images.Add(My.Resources.AuswahlHilfe)
        imgToolstrip.Images.Add(My.Resources.calendar)
        imgToolstrip.Images.Add(My.Resources.calendarende)
        imgToolstrip.Images.Add(My.Resources.no)
        imgToolstrip.Images.Add(My.Resources.button_ok)
        imgToolstrip.Images.Add(My.Resources.refresh_32)
        imgToolstrip.Images.Add(My.Resources.Hilfe28x28)
        imgToolstrip.Images.Add(My.Resources.DOKVERW)
        imgToolstrip.Images.Add(My.Resources.phone_17_64)
        imgToolstrip.Images.Add(My.Resources.DesignLL32x32)
        imgToolstrip.Images.Add(My.Resources.AlleObjekteBeAnzeigen28x28_NEU)
        imgToolstrip.Images.Add(My.Resources.Briefkopf28x28_MIT02) ' Briefpapiervariante mit Firmenlogo
        imgToolstrip.Images.Add(My.Resources.Briefkopf28x28_OHNE02)
        imgToolstrip.Images.Add(My.Resources.Briefkopf28x28_INAKTIV) ' Briefpapier nicht möglich
        imgToolstrip.Images.Add(My.Resources.Terminverwaltung)

        Me.ToolBar.ImageList = imgToolstrip
        tscmdNeu.ImageIndex = 0
        tscmdLoeschen.ImageIndex = 1
        tscmdSpeichern.ImageIndex = 2
        tsMoveFirstDS.ImageIndex = 3
        tsMovePrevDS.ImageIndex = 4
        tsMoveNextDS.ImageIndex = 5
        tsMoveLastDS.ImageIndex = 6
        tsAuswahl.ImageIndex = 7
        tscmdPeriode.ImageIndex = 8
        tscmdPeriodeEnde.ImageIndex = 9
        tscmdAbbruch.ImageIndex = 10
        tscmdOK.ImageIndex = 11
        tscmdRefresh.ImageIndex = 12
        tscmdHilfe.ImageIndex = 13
        tscmdDokuVerw.ImageIndex = 14
        tscmdAnrufliste.ImageIndex = 15
        tscmdListLabelDesign.ImageIndex = 16
        tscmdInaktiveObjBe.ImageIndex = 17
        If druckSupportsBriefkopf Then
            If mitFirmenLogo Then
                tscmdFirmenlogo.ImageIndex = 18
            Else
                tscmdFirmenlogo.ImageIndex = 19
            End If
        Else
            ' Image 20 is the inactive letterhead image, used whenever the form's print job has no
            ' letterhead.
            tscmdFirmenlogo.ImageIndex = 20
        End If
        tscmdTerminVerw.ImageIndex = 21

        ' Items 0 to 19 are reset to 40 by 40 pixels, visible and enabled, before Disablor and
        ' Visablor switch some of them off. Items beyond index 19 keep their current state.
        For i As Integer = 0 To 19
            Me.ToolBar.Items(i).Width = b + 10
            Me.ToolBar.Items(i).Height = h + 10
            Me.ToolBar.Items(i).Visible = True
            Me.ToolBar.Items(i).Enabled = True
        Next

        ' A print form replaces both lists. The print image is appended as index 22 and given to
        ' the OK button, so OK shows as a print button.
        If bDruckFormular Then
            EnableArt = "0,1,2,3,4,5,6,8,9,10,12,14,15,16,17,18"
            EnableArtVis = "0,1,2,3,4,5,6,8,9,12,14,15,16,17,18"
            imgToolstrip.Images.Add(My.Resources.Print32x32)
            tscmdOK.ImageIndex = imgToolstrip.Images.Count - 1
        End If

        ' Despite the parameter names, both lists name the items to switch off. With the default
        ' list, items 1, 2, 8, 9, 10, 11, 14, 15, 17 and 18 are disabled.
        Disablor(EnableArt)
        Visablor(EnableArtVis)
    End Sub

    ''' <summary>
    ''' The regex matches each run of digits that ends in a comma, and every match has one capture.
    ''' The comma is stripped and the rest parsed as an index, and indices at or past the toolbar's
    ''' item count are ignored. For example, "3,7" disables item 3 only, because 7 has no comma
    ''' after it.
    ''' </summary>
    Public Sub Disablor(ByVal disableString As String)
        Dim nr As Integer = 0
        Dim separator As New System.Text.RegularExpressions.Regex("[0123456789]+,")


        For Each c As Match In separator.Matches(disableString)
            ' c.Captures sind die vorkommenden Zahlen
            For Each m As Capture In c.Captures

                ' Nach Kommata suchen
                If Not Int32.TryParse(Replace(m.Value, ",", ""), nr) Then
                ElseIf nr < Me.ToolBar.Items.Count Then
                    Me.ToolBar.Items(nr).Enabled = False
                End If
            Next
        Next
        ' The list does not decide item 18: it ends up enabled exactly when druckSupportsBriefkopf
        ' is set. If the letterhead is supported but funktionen finds no logo file, the logo
        ' button is greyed out and disabled.
        Me.ToolBar.Items(18).Enabled = druckSupportsBriefkopf
        If druckSupportsBriefkopf Then
            If Not funktionen.HatFirmenlogoDatei(Info) Then
                tscmdFirmenlogo.ImageIndex = 20
                tscmdFirmenlogo.Enabled = False
            End If
        End If


        ' For read-only users, new, delete, call list, save and appointments are disabled after
        ' the lists are applied, whatever the lists said.
        If userRechteAufsForm = Berechtigung.Lesezugriff Then
            If Not IsNothing(tscmdNeu) Then
                tscmdNeu.Enabled = False
            End If
            If Not IsNothing(tscmdLoeschen) Then
                tscmdLoeschen.Enabled = False
            End If
            If Not IsNothing(tscmdAnrufliste) Then
                tscmdAnrufliste.Enabled = False
            End If
            If Not IsNothing(tscmdSpeichern) Then
                tscmdSpeichern.Enabled = False
            End If
            If Not IsNothing(tscmdTerminVerw) Then
                tscmdTerminVerw.Enabled = False
            End If
        End If

    End Sub
    ''' <summary>
    ''' Items 14, 15, 16, 17 and 19 are hidden before the list is applied, so they only show when a
    ''' subclass makes them visible afterwards. The list is parsed the same way as in Disablor. Item
    ''' 18's visibility is then set from druckSupportsBriefkopf, which overrides the list.
    ''' </summary>
    Public Sub Visablor(ByVal visableString As String)
        Dim nr As Integer = 0
        Dim separator As New System.Text.RegularExpressions.Regex("[0123456789]+,")

        Me.ToolBar.Items(14).Visible = False ' doku_verw
        Me.ToolBar.Items(15).Visible = False ' Anrufliste
        Me.ToolBar.Items(16).Visible = False ' ListLabelDesign
        Me.ToolBar.Items(17).Visible = False 'inaktivE_OBJEKTE_BEs ein/ausblenden
        Me.ToolBar.Items(19).Visible = False ' Termin-Verwalten

        For Each c As Match In separator.Matches(visableString)
            ' c.Captures sind die vorkommenden Zahlen
            For Each m As Capture In c.Captures

                ' Nach Kommata suchen
                If Not Integer.TryParse(Replace(m.Value, ",", ""), nr) Then
                ElseIf nr < Me.ToolBar.Items.Count Then
                    Me.ToolBar.Items(nr).Visible = False
                End If
            Next
        Next
        Me.ToolBar.Items(18).Visible = druckSupportsBriefkopf

    End Sub

    ' Standardbuttons ------------------------------------------------


    Public Function getRessourceImageList() As ImageList
        ' This list has the toolbar images without help and the three letterhead images, so its
        ' indices differ from imgToolstrip from 13 on. For example, DOKVERW is 13 here and 14 in
        ' SetToolstrip.
        Dim imgL As New ImageList
        imgL.ImageSize = New Size(30, 30)
        imgL.Images.Add(My.Resources.Addnew)
        imgL.Images.Add(My.Resources.DeleteDS)
        imgL.Images.Add(My.Resources.Speichern)
        imgL.Images.Add(My.Resources.FirstDS)
        imgL.Images.Add(My.Resources.PrevDS)
        imgL.Images.Add(My.Resources.NextDS)
        imgL.Images.Add(My.Resources.LastDS)
        imgL.Images.Add(My.Resources.AuswahlHilfe)
        imgL.Images.Add(My.Resources.calendar)
        imgL.Images.Add(My.Resources.calendarende)
        imgL.Images.Add(My.Resources.no)
        imgL.Images.Add(My.Resources.button_ok)
        imgL.Images.Add(My.Resources.refresh_32)
        imgL.Images.Add(My.Resources.DOKVERW)
        imgL.Images.Add(My.Resources.phone_17_64)
        imgL.Images.Add(My.Resources.DesignLL32x32)
        imgL.Images.Add(My.Resources.AlleObjekteBeAnzeigen28x28_NEU)
        imgL.Images.Add(My.Resources.Terminverwaltung)
        Return imgL
    End Function

    ''' <summary>
    ''' General setting 994 equal to 0 sets keinPDFExport. Any other number leaves the field as it
    ''' was, and a value that cannot be converted clears it. The checked sub-item and the grey or
    ''' black top-level text both follow the result.
    ''' </summary>
    Private Sub addPDFExportMnuItem()
        ' PDF-Export (0=inaktiv, 1=aktiv)
        Dim wert994 As Object = AllgMethoden.GetValueAllgEinstellung(994, Info.HvDbPfadMand)

        Try
            If CInt(wert994) = 0 Then ' 994 ist 0 when PDF-Export is inactive
                keinPDFExport = True ' PDF-Export deaktiviert
            End If
        Catch ex As Exception
            keinPDFExport = False
        End Try

        Dim item As New ToolStripMenuItem
        item.Checked = Not keinPDFExport
        item.CheckOnClick = True
        item.Name = "subMnuItemPdfExp"
        item.Size = New System.Drawing.Size(164, 22)
        If Not keinPDFExport Then
            item.Text = "Derzeit: Aktiv"
            item.CheckState = CheckState.Checked
        Else
            item.Text = "Derzeit: Inaktiv - jetzt aktvieren"
            item.CheckState = CheckState.Unchecked
        End If
        ' subMnuItem_Click finds the top-level entry again by the name mnuItemPdfExp, so the two
        ' names must stay in step.
        AddHandler item.Click, AddressOf subMnuItem_Click

        Dim mnuItemName As String = "mnuItemPdfExp"

        Dim mnuItem As New ToolStripMenuItem
        mnuItem.Text = "PDF-Export"
        mnuItem.Name = mnuItemName
        mnuItem.DropDownItems.AddRange(New ToolStripItem() {item})
        mnuItem.Padding = New Padding(2, 0, 2, 0)
        mnuItem.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        If keinPDFExport Then
            mnuItem.ForeColor = Color.LightSlateGray
        Else
            mnuItem.ForeColor = Color.Black
        End If


        MenuBar.Items.Add(mnuItem)

    End Sub

    ''' <summary>
    ''' With CheckOnClick, Checked has already been flipped when Click is raised, so sender.Checked
    ''' is the new state. keinPDFExport is its inverse.
    ''' </summary>
    Private Sub subMnuItem_Click(sender As Object, e As EventArgs)
        Dim menuItem = CType(MenuBar.Items("mnuItemPdfExp"), Global.System.Windows.Forms.ToolStripMenuItem)
        ' setMenu clears the menu bar, so the entry may be gone. In that case nothing is changed.
        If menuItem Is Nothing Then Exit Sub
        If sender.Checked = False Then
            menuItem.ForeColor = Color.LightSlateGray
            sender.Text = "Derzeit: Inaktiv - jetzt aktvieren"
        Else
            menuItem.ForeColor = Color.Black
            sender.Text = "Derzeit: Aktiv"

        End If
        keinPDFExport = Not sender.Checked
    End Sub

    ''' <summary>
    ''' The item is styled by looking it up by name after adding it. If the name is used twice, the
    ''' lookup returns the first item with that name. Only the five image names checked below set an
    ''' image, and any other name leaves the item without one.
    ''' </summary>
    Public Sub addMenuBarItem(name As String, text As String, Optional imgName As String = "")
        Dim mnuItem As New ToolStripMenuItem
        mnuItem.Text = text
        mnuItem.Name = name
        MenuBar.Items.Add(mnuItem)

        MenuBar.Items(name).Padding = New Padding(2, 0, 2, 0)
        MenuBar.Items(name).BackColor = System.Drawing.SystemColors.GradientActiveCaption

        If imgName = "" Then Exit Sub


        If imgName = "Drucken" Then
            MenuBar.Items(name).Image = My.Resources.Printer_WinOS28x28
        ElseIf imgName = "Speichern" Then
            MenuBar.Items(name).Image = My.Resources.Speichern
        ElseIf imgName = "Abbrechen" Then
            MenuBar.Items(name).Image = My.Resources.button_cancel28x28
        ElseIf imgName = "Ok" Then
            MenuBar.Items(name).Image = My.Resources.button_ok28x28
        ElseIf imgName = "Löschen" Then
            MenuBar.Items(name).Image = My.Resources.DeleteDS28x28
        End If

    End Sub

    ''' <summary>
    ''' This makes the menu bar visible and removes all its items, including a PDF-export entry.
    ''' Subclasses add their own items afterwards with addMenuBarItem.
    ''' </summary>
    Public Sub setMenu(Optional isDruckFormMitPDF As Boolean = False)
        MenuBar.Visible = True
        MenuBar.Items.Clear()
    End Sub
    ' Kontextmenü

    Public Overridable Sub AdressnummerÄndernToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AdressnummerÄndernToolStripMenuItem.Click

    End Sub
    Public Overridable Sub AdresseBearbeitenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AdresseBearbeitenToolStripMenuItem.Click

    End Sub
    Private Sub hvwStandardForm_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
    End Sub

    Private Sub hvwStandardForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' IsClosing is set here and cleared again only in the Load handler below.
        err.IsClosing = True
    End Sub

    ''' <summary>
    ''' Despite its name, this handler is attached to Load, so it runs once when the form loads and
    ''' not on each activation.
    ''' </summary>
    Private Sub hvwStandardForm_Activated(sender As Object, e As EventArgs) Handles Me.Load
        If IsNothing(err) = False Then
            err.IsClosing = False
        End If
        ' Binding tracking runs once over the whole control tree. Bindings added later to these
        ' controls are caught through CollectionChanged, but controls added after Load are not
        ' tracked.
        BindungenVerfolgen(Me)

        ' Only the form's direct children are searched. The first one whose name contains
        ' "Auswahl" gets the focus.
        For Each ctrl As Control In Me.Controls
            If ctrl.Name.Contains("Auswahl") = True Then
                ctrl.Focus()
                Console.WriteLine(ctrl.Name)
                Exit For
            End If
        Next
    End Sub

    ' Under Mono, EndCurrentEdit takes nothing from the bound controls (.NET takes what they show): what the code or a
    ' click puts into a bound label, check box or list is written to its row at once (an InputField sees to itself),
    ' unless the row already holds it, as after the binding itself filled the control. A removed binding writes nothing.
    Private Sub BindungenVerfolgen(ctl As Control)
        ' InputField controls are skipped, but their children are still visited, because the
        ' recursive call sits outside the If. Bindings that already exist are fed through the same
        ' handler as if they had just been added.
        For Each c As Control In ctl.Controls
            If Not TypeOf c Is InputFeld.InputField Then
                AddHandler c.DataBindings.CollectionChanged, AddressOf Bindung_Hinzugefügt
                For Each b As Binding In c.DataBindings
                    Bindung_Hinzugefügt(Nothing, New System.ComponentModel.CollectionChangeEventArgs(System.ComponentModel.CollectionChangeAction.Add, b))
                Next
            End If
            BindungenVerfolgen(c)
        Next
    End Sub

    ''' <summary>
    ''' Only Add actions that carry a Binding are handled. A bound property with no property
    ''' descriptor gets no handler, and each handled Add registers one ValueChanged handler on the
    ''' control.
    ''' </summary>
    Private Sub Bindung_Hinzugefügt(sender As Object, e As System.ComponentModel.CollectionChangeEventArgs)
        Dim b = TryCast(e.Element, Binding)
        If e.Action <> System.ComponentModel.CollectionChangeAction.Add OrElse b Is Nothing Then Exit Sub
        Dim eigenschaft = System.ComponentModel.TypeDescriptor.GetProperties(b.Control)(b.PropertyName)
        eigenschaft?.AddValueChanged(b.Control, Sub()
                                                   Try
                                                       ' The field and the current row are looked up on
                                                       ' every change, because the binding manager's
                                                       ' position may have moved since the binding was
                                                       ' added.
                                                       Dim feld = b.BindingManagerBase.GetItemProperties()(b.BindingMemberInfo.BindingField)
                                                       Dim wert = eigenschaft.GetValue(b.Control)
                                                       ' The row value is converted to the type of the
                                                       ' control's value before comparing, so a row value
                                                       ' of 5 and a control value of 5 do not trigger a
                                                       ' write. The "Is b" check drops bindings that were
                                                       ' removed or replaced. Any exception is swallowed
                                                       ' and nothing is written, for example with no
                                                       ' current row, a control value of Nothing or a
                                                       ' failed conversion.
                                                       If b.Control.DataBindings(b.PropertyName) Is b AndAlso Not Equals(Convert.ChangeType(feld.GetValue(b.BindingManagerBase.Current), wert.GetType), wert) Then InputFeld.InputField.BindungSchreiben(b)
                                                   Catch ex As Exception
                                                   End Try
                                               End Sub)
    End Sub

    Private Sub MenuBar_MenuActivate(sender As Object, e As EventArgs) Handles MenuBar.MenuActivate
        ' Opening the menu moves focus off the field being edited before a menu item runs.
        Me.MenuBar.Focus()
    End Sub

    ' Mono's close validates every field of the form; .NET's validates only the active one, so only that one is validated.
    Public Overrides Function ValidateChildren() As Boolean
        Return NurAktivesValidieren(Me, Function() MyBase.ValidateChildren())
    End Function

    ' Validates with every field but the active one (through nested forms and containers) left out.
    Public Shared Function NurAktivesValidieren(form As ContainerControl, validieren As Func(Of Boolean)) As Boolean
        ' ActiveControl is followed through nested container controls down to the innermost
        ' focused control.
        Dim aktiv As Control = form.ActiveControl
        While TypeOf aktiv Is ContainerControl AndAlso CType(aktiv, ContainerControl).ActiveControl IsNot Nothing
            aktiv = CType(aktiv, ContainerControl).ActiveControl
        End While
        ' Only controls that currently have CausesValidation set are switched off, and the Finally
        ' block turns them back on, even if validieren throws. Controls that were off before stay
        ' off. The containers around the active field are switched off as well.
        Dim andere = AlleControls(form).Where(Function(c) c IsNot aktiv AndAlso c.CausesValidation).ToList()
        andere.ForEach(Sub(c) c.CausesValidation = False)
        Try
            Return validieren()
        Finally
            andere.ForEach(Sub(c) c.CausesValidation = True)
        End Try
    End Function

    ' Every control inside c, each followed by those inside it.
    Public Shared Function AlleControls(c As Control) As IEnumerable(Of Control)
        ' Children come in depth-first order, each before its own children. The sequence is
        ' re-evaluated lazily on every enumeration, which is why NurAktivesValidieren takes a list
        ' from it first.
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(AlleControls(x)))
    End Function

    Private Sub ToolBar_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles ToolBar.ItemClicked
        Me.ToolBar.Focus()
        ' Under Mono the toolbar takes no focus and EndCurrentEdit doesn't take a typed value into its
        ' row: validating the active field writes it before the button's Click runs.
        Validate()
    End Sub

    Private Sub hvwStandardForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 Then 'F1
            Dim isTab As Boolean = False
            Dim fcontrol As Control = ActiveControl
            ' Starting at the focused control, the loop climbs parents until it reaches a
            ' TabControl, the form or no parent, and the nearest TabControl wins. For example, a
            ' text box on the second page of a TabControl leads to HilfeAufruf("TabControl1", 1).
            ' Any other case shows the toolbar's help topic.
            If Not IsNothing(fcontrol.Parent) And Not TypeOf (fcontrol.Parent) Is Form Then
                Do
                    If TypeOf (fcontrol.Parent) Is TabControl Then
                        fcontrol = fcontrol.Parent
                        isTab = True
                        Exit Do
                    End If
                    If IsNothing(fcontrol.Parent) Or TypeOf (fcontrol.Parent) Is Form Then
                        Exit Do
                    End If
                    fcontrol = fcontrol.Parent
                Loop
                If isTab = True Then
                    Dim nr As Integer = CType(fcontrol, TabControl).SelectedIndex
                    HilfeAufruf("TabControl1", nr)
                Else
                    HilfeAufruf("tscmdHilfe", -1)
                End If
            Else
                HilfeAufruf("tscmdHilfe", -1)
            End If
        End If
    End Sub

    Public Overridable Sub tsMenuItemNeuerAnruf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsMenuItemNeuerAnruf.Click

    End Sub

    Public Overridable Sub tsMenuItemAnrufeVerwalten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsMenuItemAnrufeVerwalten.Click

    End Sub

    ' Die Anrufliste der Aufrufart bei der Adresse bzw. dem Objekt, mit einem neuen Anruf oder zum Verwalten.
    Protected Sub AnruflisteÖffnen(ByVal neuerAnruf As Boolean, ByVal adrNr As Integer, ByVal art As frmAnruflisten.AufrufArt, ByVal objNr As Integer)
        Using frmAnruf As New frmAnruflisten With {.bNeuerAnruf = neuerAnruf}
            frmAnruf.init(Info, adrNr, art, objNr)
            frmAnruf.ShowDialog()
        End Using
    End Sub

    Public Overridable Sub NeueAdresseAnlegenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NeueAdresseAnlegenToolStripMenuItem.Click
    End Sub

    Public Overridable Sub tsAlleObjBeAnzeigen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsAlleObjBeAnzeigen.Click
        ' Each of the three filter items sets the button image and leaves itself as the only
        ' checked entry.
        tscmdInaktiveObjBe.Image = My.Resources.AlleObjekteBeAnzeigen28x28_NEU
        UncheckOtherToolStripMenuItems(sender)
    End Sub

    Public Overridable Sub tsNurAktiveObjBe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsNurAktiveObjBe.Click
        tscmdInaktiveObjBe.Image = My.Resources.AktiveObjekteBeAnzeigen28x28_NEU
        UncheckOtherToolStripMenuItems(sender)
    End Sub


    Public Overridable Sub tsNurInaktiveObjBe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsNurInaktiveObjBe.Click
        tscmdInaktiveObjBe.Image = My.Resources.InaktiveObjekteBeAnzeigen28x28_NEU
        UncheckOtherToolStripMenuItems(sender)
    End Sub

    ''' <summary>
    ''' Each drop-down entry ends up checked exactly when it is the selected item.
    ''' </summary>
    Public Sub UncheckOtherToolStripMenuItems(ByVal selectedMenuItem As ToolStripMenuItem)
        For Each item As ToolStripMenuItem In tscmdInaktiveObjBe.DropDownItems
            item.Checked = selectedMenuItem.Equals(item)
        Next
    End Sub

    ''' <summary>
    ''' This only acts when the form sits in a parent form. It clicks the parent's appointments menu
    ''' entry, so that entry's handler does the work. Errors are reported through err, labelled with
    ''' the method name.
    ''' </summary>
    Public Overridable Sub LoadTerminverwaltung()
        If IsNothing(Me.ParentForm) Then
            Exit Sub
        End If
        Try
            Dim mnu As MenuStrip = GetHauptbildProgrammeMenu()
            If Not IsNothing(mnu) Then
                mnu.Items("TerminverwaltungToolStripMenuItem").PerformClick()
            End If
        Catch ex As Exception
            err.ProgrammName = "hvwStandardForm, in LoadTerminverwaltung"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Only the parent form's direct children are searched, for a control named mnuProgramme. If
    ''' there is none, Nothing is returned, and the callers then do nothing.
    ''' </summary>
    Private Function GetHauptbildProgrammeMenu() As MenuStrip
        Try
            Dim mnu As MenuStrip = Nothing
            Dim hfrm As Form = Me.ParentForm
            For Each ctrl As Control In hfrm.Controls
                If ctrl.Name = "mnuProgramme" Then
                    mnu = ctrl
                    Exit For
                End If
            Next
            Return mnu
        Catch ex As Exception
            err.ProgrammName = "hvwStandardForm, in GetHauptbildProgrammeMenu"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try
    End Function
    Public Overridable Sub LoadDokumentenverwaltung()
        If IsNothing(Me.ParentForm) Then
            Exit Sub
        End If
        Try
            Dim mnu As MenuStrip = GetHauptbildProgrammeMenu()
            If Not IsNothing(mnu) Then
                mnu.Items("DokumentenverwaltungToolStripMenuItem").PerformClick()
            End If
        Catch ex As Exception
            err.ProgrammName = "hvwStandardForm, in tscmdDokuVerwaltung"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' The dialog is centred over this form when it loads. For example, Left 100, Width 800 and a
    ''' dialog width of 300 give x = 100 + 400 − 150 = 350. The result is the dialog's
    ''' TippBestätigt. After an exception the error is reported and the function returns False.
    ''' </summary>
    Public Function LadeTippsUndTricksWindow(infoText As String, Optional ByVal downloadLink As String = "") As Boolean
        Using myTippTricks As New frmTippsTricks
            Try
                myTippTricks.StartPosition = FormStartPosition.Manual
                AddHandler myTippTricks.Load, Sub() myTippTricks.Location = New Point(Me.Left + Me.Width / 2 - myTippTricks.Width / 2, _
                                                                                      Me.Top + Me.Height / 2 - myTippTricks.Height / 2)
                myTippTricks.lblTipp.Text = infoText
                myTippTricks.lblDownloadLink.Text = downloadLink
                myTippTricks.ShowDialog(Me)

                Return myTippTricks.TippBestätigt
            Catch ex As Exception
                err.ProgrammName = "hvwStandardForm, in LadeTippsUndTricksWindow"
                err.VbStandardFehler(ex)
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Asking for a visible button only shows it when funktionen.TippsAnzeigen allows it for this
    ''' user. Showing it restarts the blink count and the timer.
    ''' </summary>
    Public Sub ErstelleTippsUndTricksButton(visible As Boolean)
        If visible Then
            visible = funktionen.TippsAnzeigen(Info.UserNr)
        End If
        tscmdTipp.Image = My.Resources.TippsNTricks_24x24
        tscmdTipp.Enabled = visible
        tscmdTipp.Visible = visible
        tick = 0
        Timer1.Enabled = visible
    End Sub

    ''' <summary>
    ''' Each tick swaps between lime with the grey image and the default look, so ticks 1, 3 and 5
    ''' are lime. At tick 6 the timer stops and the button is left in its default look.
    ''' </summary>
    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        If tscmdTipp.BackColor <> DefaultBackColor Then
            tscmdTipp.BackColor = DefaultBackColor
            tscmdTipp.Image = My.Resources.TippsNTricks_24x24
        Else
            tscmdTipp.BackColor = Color.Lime
            tscmdTipp.Image = My.Resources.TippsNTricks_grau_24x24
        End If
        tick += 1
        If tick = 6 Then
            Timer1.Enabled = False
            tscmdTipp.BackColor = DefaultBackColor
            tscmdTipp.Image = My.Resources.TippsNTricks_24x24
        End If
    End Sub
End Class
