Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports combit.ListLabel24
Imports quariRa
Imports Xunit

' The base form and the print dialog as the forms use them, on a data folder made from the schema.
Public Class PrintDialogTests
    ''' <summary>
    ''' xUnit builds a new instance of the class for each Fact, so every test gets its own data
    ''' folder and settings.
    ''' </summary>
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    ''' <summary>
    ''' HvDbPfadTemplate points at the folder itself, so the project file written under
    ''' ordner\Templates is where the dialog and ListLabel look.
    ''' </summary>
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb",
                                                           .HvDbPfadTemplate = ordner, .MandantNummer = 1, .UserNr = 1}

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        Directory.CreateDirectory(Path.Combine(ordner, "Templates"))
        ' The tests check only that the bound rows reach the output, so the project file is
        ' written empty and only has to exist.
        File.WriteAllText(Path.Combine(ordner, "Templates", "Mieterliste.lst"), "")
        Dim liste As New DataTable("Tabelle")
        liste.Columns.Add("Name")
        liste.Rows.Add("Huber")
        Info.ListLabel.SetDataBinding(liste, "Tabelle")
        Info.ListLabel.AutoProjectFile = ordner & "\Templates\Mieterliste.lst"
        ' Preview output goes into ordner\Vorschau, where the preview test reads Mieterliste.txt.
        Info.ListLabel.Core.LlPreviewSetTempPath(Path.Combine(ordner, "Vorschau"))
        Call New hvwDBCon.hvwDBConNET With {.pfad = Info.HvDbPfadMand}.abfrageAusführen("UPDATE AllgEinstellungen SET AllgEinstWert = '" & ordner & "' WHERE AllgEinstNr = 665")
        ' Writes the document root ordner\Dok into the current user's registry; SetDokuPfad in the
        ' DirectPDF test builds its path from it.
        Call New RegReader.RegReader().RegWrite("HKCU\Software\VB and VBA Program Settings\hvwin10\HvDbDriveBuchstPfadName\HVWDokPath", ordner & "\Dok", "REG_SZ")
    End Sub

    ' Shows the dialog modally, as the forms do, and clicks one of its choices once it is on screen.
    Private Sub Waehlen(dlg As hvwPrintDialog, knopf As String)
        ' BeginInvoke queues the click behind Shown, so it runs inside the modal loop that
        ' ShowDialog has started, and ShowDialog returns once the button closes the dialog.
        AddHandler dlg.Shown, Sub() dlg.BeginInvoke(Sub() CType(dlg.Controls.Find(knopf, True)(0), Button).PerformClick())
        dlg.ShowDialog()
    End Sub

    <Fact>
    Public Sub Leserecht_SperrtNeuUndSpeichern_DieListeSperrtIhreKnoepfe()
        Using frm As New hvwStandardForm
            frm.init(Info)
            ' The right must be set before SetToolstrip, which reads it to enable or disable the
            ' buttons.
            frm.userRechteAufsForm = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff
            frm.SetToolstrip()
            Assert.False(frm.tscmdNeu.Enabled)
            Assert.False(frm.tscmdSpeichern.Enabled)
            Assert.False(frm.tscmdPeriode.Enabled)
            Assert.True(frm.tsAuswahl.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub DirectPDF_LegtDenDruckDesBestandnehmersInDerDokumentenverwaltungAb()
        Using dlg As New hvwPrintDialog
            dlg.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
            dlg.intArt = 3
            dlg.ObjNr = 12
            dlg.BeNr = 3
            dlg.BnNr = 1
            dlg.bInDokuSpeichern = True
            dlg.DirectPDF("Vorschreibung.pdf", False)
            ' With the root ordner\Dok, the path continues 1\12\3\1\, matching MandantNummer 1,
            ' ObjNr 12, BeNr 3 and BnNr 1.
            Assert.Equal(ordner & "\Dok\1\12\3\1\", dlg.SetDokuPfad("Vorschreibung.pdf", False, False))
        End Using
        Dim abgelegt = Path.Combine(ordner, "Dok", "1", "12", "3", "1", "Vorschreibung.pdf")
        Assert.Contains("Huber", File.ReadAllText(abgelegt))
        ' Besides the stored document, DirectPDF leaves a copy in the per-user, per-machine
        ' autorem folder under TMP.
        Assert.True(File.Exists(Path.Combine(ordner, "TMP", Environment.UserName & "_" & Environment.MachineName, "autorem", "Vorschreibung.pdf")))
    End Sub

    <Fact>
    Public Sub Vorschau_GibtDenBerichtInDieVorschau()
        Using dlg As New hvwPrintDialog
            dlg.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
            Waehlen(dlg, "cmdVorschau")
        End Using
        Assert.Equal(LlPrintMode.Preview, Info.ListLabel.AutoDestination)
        Assert.Contains("Huber", File.ReadAllText(Path.Combine(ordner, "Vorschau", "Mieterliste.txt")))
    End Sub

    <Fact>
    Public Sub Wahlen_FolgenDenSchalternUndDemWasDerDruckMitbringt()
        Using ohne As New hvwPrintDialog, mit As New hvwPrintDialog
            ohne.init(Info, Nothing, "0", "1", "1", "1", "1", "1")
            ' Unlike ohne, mit gets a project name and a print log with one row; ohne also differs
            ' in its third init argument, and only Drucken stays enabled for it.
            mit.init(Info, "MieterlisteExcel.lst", "1", "1", "1", "1", "1", "1")
            mit.dtDruckProtokoll = New clsMailversandTabelle(Info).GetMailversandTabelle()
            mit.dtDruckProtokoll.Rows.Add()
            ' Cancelling closes each dialog without printing, so the enabled states are read after
            ' it has been shown.
            Waehlen(ohne, "cmdAbbrechen")
            Waehlen(mit, "cmdAbbrechen")
            Dim frei = Function(dlg As hvwPrintDialog) {"cmdPdf", "cmdMail", "cmdExcel", "cmdDrucken"}.Select(Function(k) dlg.Controls.Find(k, True)(0).Enabled)
            Assert.Equal({False, False, False, True}, frei(ohne))
            Assert.Equal({True, True, True, True}, frei(mit))
        End Using
    End Sub

    <Fact>
    Public Sub CountPdfPages_ZaehltDieSeitenNichtDenSeitenbaum()
        Dim pdf = Path.Combine(ordner, "zwei.pdf")
        ' One /Pages node with /Count 2 plus two /Page objects, one without spaces; matching
        ' "/Pages" as a page gives 3, missing the spaceless form gives 1, so only a correct count
        ' gives 2.
        File.WriteAllText(pdf, "%PDF-1.4" & vbLf & "1 0 obj << /Type /Pages /Count 2 >> endobj" & vbLf & "2 0 obj << /Type /Page >> endobj" & vbLf & "3 0 obj <</Type/Page>> endobj")
        Using dlg As New hvwPrintDialog
            Assert.Equal(2, dlg.CountPdfPages(pdf))
        End Using
    End Sub
End Class
