Option Explicit On

Imports System.Data.SqlClient
Imports System.Math
Imports HVWin10.allgFunktionen

Partial Public Class frmHauptbild
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One handler serves all ten menu trees. Dispatch goes by the node caption alone and never by
    ''' the tree that was clicked. The same caption in two trees therefore opens the same module,
    ''' and renaming a node needs the matching Case string renamed too. e.Button is not checked, so
    ''' any mouse button opens the entry.
    ''' </summary>
    Private Sub lstStamm_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lstStamm.MouseDown, lstDrucke.MouseDown, lstObjBu.MouseDown, lstBnBu.MouseDown, lstHeBu.MouseDown, lstKrBu.MouseDown, lstDeBu.MouseDown, lstÜberweisungen.MouseDown, lstHilfsprogramme.MouseDown, lstRechnungswesen.MouseDown

        ' The Try covers only the node lookup and the call below. KnotenÖffnen catches its own
        ' exceptions and does not rethrow them, so this Catch sees failures raised in this
        ' handler, such as a failing run-time call to GetNodeAt, and not failures inside the
        ' module being opened.
        Try

            ' Leaving here writes nothing to the log, since everything below dereferences sender.
            If sender Is Nothing Then Exit Sub

            Dim lst As TreeView = TryCast(sender, TreeView)
            ' sender is declared As Object, so GetNodeAt is resolved at run time. This works only
            ' because every control in the Handles clause is a TreeView. GetNodeAt returns Nothing
            ' where no node lies under the pointer, and TryCast keeps that Nothing.
            Dim tn = TryCast(sender.GetNodeAt(e.X, e.Y), TreeNode)

            ' Check if there is a treenode at the point where the mouse was clicked
            If tn Is Nothing Then Exit Sub
            ' The node passed on is the one under the pointer at the moment of the press. The
            ' tree's SelectedNode is not read at any point, so the entry that opens does not
            ' depend on which node was selected before.
            KnotenÖffnen(tn)
        Catch ex As Exception
            ' The report is filed under the same ProgrammName text that KnotenÖffnen sets in its
            ' own Catch.
            AllgError.ProgrammName = "hvwHauptbild, in lstStamm_MouseDown"
            ' The exception ends here and is not passed back to the TreeView, so the MouseDown
            ' event completes once VbStandardFehler returns.
            AllgError.VbStandardFehler(ex)
        End Try
    End Sub

    ' Öffnet das Formular zur Beschriftung eines Baumknotens; das Menü (SLohn) geht denselben Weg.
    Private Sub KnotenÖffnen(tn As TreeNode)
        ' One Try spans the group-node filter, the dispatch and the logging after End Select. A
        ' failure at any of these stages lands in the single Catch at the end, and whatever ran
        ' before the failure is not undone.
        Try

            ' These are group nodes that only structure the trees. They leave before the Select
            ' Case, so they neither raise the not-implemented message nor reach the event log or
            ' tabHeaders. A caption listed here can never reach a Case below, so a new leaf must
            ' not reuse one of these texts.
            If tn.Text = "Auswertungstexte-Stamm" _
                Or tn.Text = "Bestandnehmerlisten" _
                Or tn.Text = "Zahlscheine" _
                Or tn.Text = "Vorschreibungen" _
                Or tn.Text = "Kontoauszüge" _
                Or tn.Text = "Sachkonten Kontobewegungen" _
                Or tn.Text = "USt Voranmeldung" _
                Or tn.Text = "USt Jahreserklärung" _
                Or tn.Text = "Jahreswechsel buchen" _
                Or tn.Text = "Lohnverrechnungen" _
                Or tn.Text = "Allgemeine Buchungsschnittstelle" _
                Or tn.Text = "Betriebskostenabrechnung" _
                Or tn.Text = "ÖNORM A4000-Abrechnung" _
                Or tn.Text = "Hauptmietzinsreserve" _
                Or tn.Text = "Bilanz-Saldenliste (analog HV7)" _
                Or tn.Text = "Bilanz, GuV" _
                Or tn.Text = "Diverse Hilfsprogramme" _
                Or tn.Text = "Daten Löschen" _
                Or tn.Text = "Daten Wiederherstellen" _
                Or tn.Text = "Beiblatt zur Einkommenssteuererklärung" _
                Or tn.Text = "HE-Abrechnung" _
                Or tn.Text = "Rechnungswesen" _
                Or tn.Text = "Be/Bn-Stamm" _
                Or tn.Text = "Heizkosten" _
                Or tn.Text = "Restore" _
                Or tn.Text = "Ratenvereinbarung" _
                Or tn.Text = "Subverwaltung Kontobewegungen" _
                Or tn.Text = "Norvarel-Diagramm erstellen" Then
                ' This exit comes before any access-right check, so group nodes stay silent for
                ' every user, whatever rights they hold. Or evaluates all 28 comparisons without
                ' short-circuiting, which gives the same result here. Matching is on the whole
                ' string. For example, "Heizkosten" leaves here, while "Heizkosten Export" is a
                ' different string and reaches its own Case below. In the same way "Bilanz, GuV"
                ' leaves here and "Bilanz, GuV drucken" goes on to its Case.
                Exit Sub
            End If

            ' Each Case string must match the node Text exactly, including spaces, umlauts and
            ' punctuation such as in "Einzugs- u. Kontodaten", and the first matching Case wins.
            ' Every branch keeps the same order. It checks the access right, creates a new form
            ' into its field, sets any mode properties, and then hands the form to FormÖffnen with
            ' the caption as tab title and the node's ImageIndex.
            Select Case tn.Text

                ' "Benutzerstamm" is the first leaf Case and shows the full pattern. Later
                ' branches follow it and differ only in the right they read, the class they
                ' create, the field that receives it and any mode property set before FormÖffnen.
                Case "Benutzerstamm"

                    ' Only KeinZugriff is refused here; every other Berechtigung value lets the
                    ' form open. The Exit Sub after BenutzerRechteFehler also skips the event log
                    ' and tabHeaders.
                    If Info.Zugriffsrecht.BenutzerStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        ' BenutzerRechteFehler receives the node caption, not the name of the
                        ' right that was checked. The same call appears in every refused branch,
                        ' so callers of the message see the entry's caption in all cases.
                        BenutzerRechteFehler(tn.Text)
                        ' Exit Sub inside the Try leaves the method at once. There is no Finally
                        ' block, so nothing else in the method runs.
                        Exit Sub
                    End If

                    ' Each click creates a new instance and overwrites the field. Afterwards the
                    ' field refers only to the most recently opened form of this kind.
                    hvwBenutzerStamm = New hvwBenutzerStamm.hvwBenutzerStamm
                    ' The right check comes before New. A refused click therefore leaves
                    ' hvwBenutzerStamm pointing at whatever instance an earlier successful click
                    ' created. The same holds for every field in this Select Case that sits behind
                    ' a right check.
                    FormÖffnen(hvwBenutzerStamm, tn.Text, tn.ImageIndex)

                ' Firmenstamm has its own FirmenStamm right, which is independent of the
                ' BenutzerStamm right checked just above. Refusing one does not affect the other.
                Case "Firmenstamm"

                    If Info.Zugriffsrecht.FirmenStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    ' If the constructor throws, the assignment does not take place and
                    ' hvwFirmenStamm keeps its previous value. The Catch reports the error, and
                    ' FormÖffnen, the event log and tabHeaders are not reached.
                    hvwFirmenStamm = New hvwFirmenStamm.hvwFirmenStamm
                    FormÖffnen(hvwFirmenStamm, tn.Text, tn.ImageIndex)

                ' "1. Mahnung" begins a run of sixteen consecutive text entries, up to
                ' "Hauseigentümer Honorarrechnung". All of them open cyriRa.cyriRa under
                ' Textestamm. The dunning texts come first, with TextArt keys Mahnstufe1 to
                ' Mahnstufe3 and MahnFixtext.
                Case "1. Mahnung"

                    ' All the text entries share the single Textestamm right, as do "Zusatz-Texte
                    ' VO A4" and "Ratenbrief Texte verwalten". Refusing it blocks every one of
                    ' them at once.
                    If Info.Zugriffsrecht.Textestamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    ' All sixteen text entries assign into the one cyriRa field. Opening "2.
                    ' Mahnung" after "1. Mahnung" therefore replaces the field's reference to the
                    ' first form, and nothing here closes or disposes that earlier instance.
                    cyriRa = New cyriRa.cyriRa
                    ' One texts master form serves every text entry from "1. Mahnung" to
                    ' "Hauseigentümer Honorarrechnung", and TextArt alone decides which text is
                    ' edited. It is set after construction and before FormÖffnen, the same order
                    ' every mode property in this handler keeps.
                    cyriRa.TextArt = "Mahnstufe1"
                    ' The tab title is the caption "1. Mahnung", not the TextArt key. Two text
                    ' entries therefore get distinct tab titles and distinct tabHeaders entries,
                    ' although they open the same class.
                    FormÖffnen(cyriRa, tn.Text, tn.ImageIndex)

                ' The three dunning levels differ only in the digit of the TextArt key. The
                ' caption "2. Mahnung" gives Mahnstufe2, and "3. Mahnung" below gives Mahnstufe3.
                Case "2. Mahnung"

                    If Info.Zugriffsrecht.Textestamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    cyriRa = New cyriRa.cyriRa
                    cyriRa.TextArt = "Mahnstufe2"
                    FormÖffnen(cyriRa, tn.Text, tn.ImageIndex)

                Case "3. Mahnung"

                    If Info.Zugriffsrecht.Textestamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    cyriRa = New cyriRa.cyriRa
                    cyriRa.TextArt = "Mahnstufe3"
                    FormÖffnen(cyriRa, tn.Text, tn.ImageIndex)

                ' The key for this entry is MahnFixtext, which does not follow the caption's
                ' wording. Case string and TextArt value are paired only by their position in this
                ' branch and must be kept in step by hand.
                Case "Mahnung Fixteil"

                    If Info.Zugriffsrecht.Textestamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    cyriRa = New cyriRa.cyriRa
                    cyriRa.TextArt = "MahnFixtext"
                    FormÖffnen(cyriRa, tn.Text, tn.ImageIndex)

                ' The four A4 keys follow one scheme: Verst or SonderVO, then A4, then Mieter or
                ' Eigent. For example, "Sondervorschreibung A4 Eigentümer" gives SonderVOA4Eigent,
                ' and "Vorschreibung A4 Mieter" gives VerstA4Mieter.
                Case "Vorschreibung A4 Mieter"

                    If Info.Zugriffsrecht.Textestamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    cyriRa = New cyriRa.cyriRa
                    cyriRa.TextArt = "VerstA4Mieter"
                    FormÖffnen(cyriRa, tn.Text, tn.ImageIndex)

                Case "Vorschreibung A4 Eigentümer"

                    If Info.Zugriffsrecht.Textestamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    cyriRa = New cyriRa.cyriRa
                    cyriRa.TextArt = "VerstA4Eigent"
                    FormÖffnen(cyriRa, tn.Text, tn.ImageIndex)

                ' The special Vorschreibung texts use the prefix SonderVO instead of Verst.
                ' Otherwise they keep the same A4 and Mieter/Eigent suffix as the ordinary entries
                ' above.
                Case "Sondervorschreibung A4 Mieter"

                    If Info.Zugriffsrecht.Textestamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    cyriRa = New cyriRa.cyriRa
                    cyriRa.TextArt = "SonderVOA4Mieter"
                    FormÖffnen(cyriRa, tn.Text, tn.ImageIndex)

                Case "Sondervorschreibung A4 Eigentümer"

                    If Info.Zugriffsrecht.Textestamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    cyriRa = New cyriRa.cyriRa
                    cyriRa.TextArt = "SonderVOA4Eigent"
                    FormÖffnen(cyriRa, tn.Text, tn.ImageIndex)

                ' The landscape variants put Quer in place of A4 in the key, so "Vorschreibung
                ' quer Mieter" gives VerstQuerMieter. The caption writes "quer" in lower case, and
                ' the Case string keeps that spelling.
                Case "Vorschreibung quer Mieter"

                    If Info.Zugriffsrecht.Textestamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    cyriRa = New cyriRa.cyriRa
                    cyriRa.TextArt = "VerstQuerMieter"
                    FormÖffnen(cyriRa, tn.Text, tn.ImageIndex)

                Case "Vorschreibung quer Eigentümer"

                    If Info.Zugriffsrecht.Textestamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    cyriRa = New cyriRa.cyriRa
                    cyriRa.TextArt = "VerstQuerEigent"
                    FormÖffnen(cyriRa, tn.Text, tn.ImageIndex)

                ' These are the texts for the Bestandnehmer account statement, with key
                ' BnKontoAusz, and for the Hauseigentümer statement below, with key HeKontoAusz.
                ' The print entries "Bestandnehmer-Kontoauszüge drucken" and
                ' "Hauseigentümer-Kontoauszüge drucken" are separate Cases that open
                ' hvwKontenDruck forms under BnKontoAuszüge and HeKontoauszug.
                Case "Bestandnehmer-Kontoauszug"

                    If Info.Zugriffsrecht.Textestamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    cyriRa = New cyriRa.cyriRa
                    cyriRa.TextArt = "BnKontoAusz"
                    FormÖffnen(cyriRa, tn.Text, tn.ImageIndex)

                Case "Hauseigentümer-Kontoauszug"

                    If Info.Zugriffsrecht.Textestamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    cyriRa = New cyriRa.cyriRa
                    cyriRa.TextArt = "HeKontoAusz"
                    FormÖffnen(cyriRa, tn.Text, tn.ImageIndex)

                ' The BK settlement texts use BkAbrMieter and BkAbrEigent. The two fee-invoice
                ' entries that follow use BkRechnungen for "BK-Honorarrechnung" and HonRechnungen
                ' for "Hauseigentümer Honorarrechnung".
                Case "BK-Abrechnung Mieter"

                    If Info.Zugriffsrecht.Textestamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    cyriRa = New cyriRa.cyriRa
                    cyriRa.TextArt = "BkAbrMieter"
                    FormÖffnen(cyriRa, tn.Text, tn.ImageIndex)

                Case "BK-Abrechnung Eigentümer"

                    If Info.Zugriffsrecht.Textestamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    cyriRa = New cyriRa.cyriRa
                    cyriRa.TextArt = "BkAbrEigent"
                    FormÖffnen(cyriRa, tn.Text, tn.ImageIndex)

                Case "BK-Honorarrechnung"

                    If Info.Zugriffsrecht.Textestamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    cyriRa = New cyriRa.cyriRa
                    cyriRa.TextArt = "BkRechnungen"
                    FormÖffnen(cyriRa, tn.Text, tn.ImageIndex)

                ' This is the last of the sixteen cyriRa text entries. After it, each entry
                ' creates its own form class, although several still come from the cyriRa
                ' namespace.
                Case "Hauseigentümer Honorarrechnung"

                    If Info.Zugriffsrecht.Textestamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    cyriRa = New cyriRa.cyriRa
                    cyriRa.TextArt = "HonRechnungen"
                    FormÖffnen(cyriRa, tn.Text, tn.ImageIndex)

                ' Email-Vorlagen opens cyriRa.frmEmailTemplates into hvwEmailVorlagen. The class
                ' comes from the same namespace as the texts master, but the field is separate, so
                ' opening it leaves the cyriRa field untouched.
                Case "Email-Vorlagen"

                    ' Email templates and the company logo are gated by BuTexteStamm, the right of
                    ' the booking texts master, not by Textestamm.
                    If Info.Zugriffsrecht.BuTexteStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwEmailVorlagen = New cyriRa.frmEmailTemplates
                    FormÖffnen(hvwEmailVorlagen, tn.Text, tn.ImageIndex)

                ' Firmenlogo shares BuTexteStamm with Email-Vorlagen above and Buchungstextestamm
                ' below, so refusing that one right closes all three entries at once.
                Case "Firmenlogo"

                    If Info.Zugriffsrecht.BuTexteStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwFirmenlogo = New cyriRa.frmBriefkopf
                    FormÖffnen(hvwFirmenlogo, tn.Text, tn.ImageIndex)

                Case "Zusatz-Texte VO A4"

                    ' Unlike Email-Vorlagen and Firmenlogo next to it, this entry checks
                    ' Textestamm.
                    If Info.Zugriffsrecht.Textestamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwZusatzTexteStamm = New cyriRa.frmZusatzTexte
                    FormÖffnen(hvwZusatzTexteStamm, tn.Text, tn.ImageIndex)

                ' Buchungstextestamm is the third BuTexteStamm entry. The hvwBaStamm namespace
                ' also supplies frmBaStamm, frmFaStamm and frmKontoDatenStamm, and these sit
                ' behind the distinct rights BLZStamm, FaStamm and Bankkontenstamm.
                Case "Buchungstextestamm"

                    If Info.Zugriffsrecht.BuTexteStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwBaTeStamm = New hvwBaStamm.frmTeStamm
                    FormÖffnen(hvwBaTeStamm, tn.Text, tn.ImageIndex)

                ' Bankleitzahlenstamm checks BLZStamm and stores into hvwBaBaStamm. It is
                ' independent of the Bank-Kontodatenstamm entry further down, which checks
                ' Bankkontenstamm.
                Case "Bankleitzahlenstamm"

                    If Info.Zugriffsrecht.BLZStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwBaBaStamm = New hvwBaStamm.frmBaStamm
                    FormÖffnen(hvwBaBaStamm, tn.Text, tn.ImageIndex)

                Case "Finanzämterstamm"

                    If Info.Zugriffsrecht.FaStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwBaFaStamm = New hvwBaStamm.frmFaStamm
                    FormÖffnen(hvwBaFaStamm, tn.Text, tn.ImageIndex)

                ' The Indexstamm master checks IndexStamm. The "Indexdaten" print list further
                ' down checks a different right, BeIndexdatenliste, so a user can be allowed one
                ' and refused the other.
                Case "Indexstamm"

                    If Info.Zugriffsrecht.IndexStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwIndexStamm = New hvwIndexStamm.hvwIndexStamm
                    FormÖffnen(hvwIndexStamm, tn.Text, tn.ImageIndex)

                ' welvoVik is both the field and the namespace. After New the name is read as a
                ' type, so no Global. prefix is needed in this branch.
                Case "Mandantenstamm"

                    If Info.Zugriffsrecht.MandantenStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    welvoVik = New welvoVik.welvoVik
                    FormÖffnen(welvoVik, tn.Text, tn.ImageIndex)

                ' Objektstamm checks ObjStamm. Other object entries use separate rights: ObjListe,
                ' ObjLöschen, ObjDirektbuchen, ObjAuslagern, ObjHMZResStamm, ObjBeiblattStamm and
                ' ObjBankkontoBezÄndern.
                Case "Objektstamm"

                    If Info.Zugriffsrecht.ObjStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    belbeLio = New belbeLio.frmObjStamm
                    FormÖffnen(belbeLio, tn.Text, tn.ImageIndex)

                ' The owner master checks HeKontenstamm. Other Hauseigentümer entries check
                ' HeKontoauszug, HeKontobewegung, HeLöschen, HeAbr and HeBeiblatt, each
                ' independently.
                Case "Hauseigentümerstamm"

                    If Info.Zugriffsrecht.HeKontenstamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwHeStamm = New hvwHeStamm.frmHeStamm
                    FormÖffnen(hvwHeStamm, tn.Text, tn.ImageIndex)

                ' Adressstamm gates the address master and also the three address tools further
                ' down: synchronising, merging and reprinting the email log.
                Case "Adressstamm"

                    If Info.Zugriffsrecht.Adressstamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwAdressStamm = New hvwAdressStamm.frmAdressStamm
                    FormÖffnen(hvwAdressStamm, tn.Text, tn.ImageIndex)

                ' SachkontenStamm covers only the master. The Sachkonten lists, statements and
                ' movement views check SachkontenSaldenListe, SachkontenAuszug or
                ' SachkontenBewegungen instead.
                Case "Sachkontenstamm"

                    If Info.Zugriffsrecht.SachkontenStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwKontenStamm = New hvwKontenStamm.frmKontenStamm
                    FormÖffnen(hvwKontenStamm, tn.Text, tn.ImageIndex)

                ' Postenstamm also gates "Postenliste" further down, so the master and its print
                ' list are granted or refused together.
                Case "Postenstamm"

                    If Info.Zugriffsrecht.Postenstamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwPostenStamm = New hvwPoSlStamm.frmPoStamm
                    FormÖffnen(hvwPostenStamm, tn.Text, tn.ImageIndex)

                ' frmSlStamm comes from the same hvwPoSlStamm namespace as the Posten master, but
                ' it is gated by its own Schlüsselstamm right.
                Case "Schlüsselstamm"

                    If Info.Zugriffsrecht.Schlüsselstamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwSchlüsselStamm = New hvwPoSlStamm.frmSlStamm
                    FormÖffnen(hvwSchlüsselStamm, tn.Text, tn.ImageIndex)

                ' Postengruppen checks Postengruppe, a right separate from Postenstamm. The form
                ' is stored into a field named like its namespace, norvaVio.
                Case "Postengruppen"

                    If Info.Zugriffsrecht.Postengruppe = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    norvaVio = New norvaVio.frmPostengruppe
                    FormÖffnen(norvaVio, tn.Text, tn.ImageIndex)

                ' This is the first of four Kreditoren entries, each with its own right:
                ' KreditorenStamm here, then KredKontoauszug, KredKontobewegungen and
                ' KredSaldenlisten further down.
                Case "Kreditorenkontenstamm"

                    If Info.Zugriffsrecht.KreditorenStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwDebKredStamm = New hvwDebKredStamm.frmDebKredStamm
                    ' Global. is needed because the field hvwDebKredStamm hides the namespace of
                    ' the same name in an expression. After New the name is read as a type, so no
                    ' prefix is needed there. init receives Info and the call type before
                    ' FormÖffnen. Kreditoren and Debitoren open the same class and differ only in
                    ' AufrufArt and in the right checked.
                    hvwDebKredStamm.init(Info, Global.hvwDebKredStamm.frmDebKredStamm.AufrufArt.Kreditor)
                    FormÖffnen(hvwDebKredStamm, tn.Text, tn.ImageIndex)

                ' Both master entries store into hvwDebKredStamm. Opening Debitoren after
                ' Kreditoren therefore replaces the field's reference to the Kreditor instance,
                ' and the reverse holds as well.
                Case "Debitorenkontenstamm"

                    If Info.Zugriffsrecht.DebitorenStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwDebKredStamm = New hvwDebKredStamm.frmDebKredStamm
                    hvwDebKredStamm.init(Info, Global.hvwDebKredStamm.frmDebKredStamm.AufrufArt.Debitor)
                    FormÖffnen(hvwDebKredStamm, tn.Text, tn.ImageIndex)

                ' Darlehenstamm has its own right, Darlehenstamm, and its own field, and no mode
                ' property is set before FormÖffnen.
                Case "Darlehenstamm"

                    If Info.Zugriffsrecht.Darlehenstamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwDarlehenStamm = New hvwDarlehenStamm.frmDarlehenStamm
                    FormÖffnen(hvwDarlehenStamm, tn.Text, tn.ImageIndex)

                ' The two position masters here come from elroFen, as do the two balance-sheet
                ' position masters further down. They check BkBlockPosStamm, ÖNORMPosStamm and
                ' BilanzGuV respectively.
                Case "BK-Blockpositionenstamm"

                    If Info.Zugriffsrecht.BkBlockPosStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwBkBlockPosStamm = New elroFen.frmBkBlockPosStamm
                    FormÖffnen(hvwBkBlockPosStamm, tn.Text, tn.ImageIndex)

                Case "ÖNORM-Positionenstamm"

                    If Info.Zugriffsrecht.ÖNORMPosStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwÖNORMPosStamm = New elroFen.frmÖNORMPosStamm
                    FormÖffnen(hvwÖNORMPosStamm, tn.Text, tn.ImageIndex)

                ' Objektliste checks ObjListe, not ObjStamm, so the object list can be printed by
                ' a user who may not open the object master.
                Case "Objektliste"

                    If Info.Zugriffsrecht.ObjListe = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwObjListenDruck = New hvwObjListenDruck.frmObjListenDruck
                    FormÖffnen(hvwObjListenDruck, tn.Text, tn.ImageIndex)

                ' rennoTec supplies several list forms reached from this handler:
                ' Leerstehungsliste, Sachkontenliste, Kautionsdatenliste, the NORVAREL diagrams
                ' and Postenliste. Each sits behind its own right.
                Case "Leerstehungsliste"

                    If Info.Zugriffsrecht.Leerstehungsliste = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwLeerstehungListe = New rennoTec.frmLeerstehungListe
                    FormÖffnen(hvwLeerstehungListe, tn.Text, tn.ImageIndex)

                Case "Unterschriftenliste Hoch"

                    If Info.Zugriffsrecht.UnterschrListe = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwNamensliste = New hvwBeListenDruck.frmNamensliste
                    ' The six list entries from here on share the UnterschrListe right and the
                    ' frmNamensliste class, and Art alone picks the layout and list kind. Each
                    ' click replaces hvwNamensliste with the newest instance.
                    hvwNamensliste.Art = hvwBeListenDruck.frmNamensliste.FormArt.UnterschriftenListeHoch
                    FormÖffnen(hvwNamensliste, tn.Text, tn.ImageIndex)

                ' The FormArt names follow one rule: the Quer entry has no suffix and the Hoch
                ' entry adds Hoch. "Unterschriftenliste Quer" gives UnterschriftenListe, and
                ' "Bestandnehmerliste Hoch" gives BnListeHoch.
                Case "Unterschriftenliste Quer"

                    If Info.Zugriffsrecht.UnterschrListe = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwNamensliste = New hvwBeListenDruck.frmNamensliste
                    hvwNamensliste.Art = hvwBeListenDruck.frmNamensliste.FormArt.UnterschriftenListe
                    FormÖffnen(hvwNamensliste, tn.Text, tn.ImageIndex)

                Case "Anwesenheitsliste Quer"

                    If Info.Zugriffsrecht.UnterschrListe = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwNamensliste = New hvwBeListenDruck.frmNamensliste
                    hvwNamensliste.Art = hvwBeListenDruck.frmNamensliste.FormArt.AnwesenheitenListe
                    FormÖffnen(hvwNamensliste, tn.Text, tn.ImageIndex)

                Case "Anwesenheitsliste Hoch"

                    If Info.Zugriffsrecht.UnterschrListe = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwNamensliste = New hvwBeListenDruck.frmNamensliste
                    hvwNamensliste.Art = hvwBeListenDruck.frmNamensliste.FormArt.AnwesenheitenListeHoch
                    FormÖffnen(hvwNamensliste, tn.Text, tn.ImageIndex)

                Case "Bestandnehmerliste Quer"

                    If Info.Zugriffsrecht.UnterschrListe = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwNamensliste = New hvwBeListenDruck.frmNamensliste
                    hvwNamensliste.Art = hvwBeListenDruck.frmNamensliste.FormArt.BnListe
                    FormÖffnen(hvwNamensliste, tn.Text, tn.ImageIndex)

                Case "Bestandnehmerliste Hoch"

                    If Info.Zugriffsrecht.UnterschrListe = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwNamensliste = New hvwBeListenDruck.frmNamensliste
                    hvwNamensliste.Art = hvwBeListenDruck.frmNamensliste.FormArt.BnListeHoch
                    FormÖffnen(hvwNamensliste, tn.Text, tn.ImageIndex)

                ' The caption contains "u." with a period and spaces, and the Case string must
                ' reproduce it exactly. The right checked is EinzugBankdaten.
                Case "Einzugs- u. Kontodaten"

                    If Info.Zugriffsrecht.EinzugBankdaten = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwEzListe = New hvwBeListenDruck.frmEzListe
                    FormÖffnen(hvwEzListe, tn.Text, tn.ImageIndex)

                ' Befristete Mietverträge opens hvwBeListenDruck.frmBefristeteMietverträge under a
                ' right of its own and sets no mode property.
                Case "Befristete Mietverträge"

                    If Info.Zugriffsrecht.BefristeteMietverträge = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwBefristMietvertr = New hvwBeListenDruck.frmBefristeteMietverträge
                    FormÖffnen(hvwBefristMietvertr, tn.Text, tn.ImageIndex)

                ' The Indexdaten print list checks BeIndexdatenliste and opens
                ' hvwBeListenDruck.frmIndexDaten into hvwBeIndexDaten.
                Case "Indexdaten"

                    If Info.Zugriffsrecht.BeIndexdatenliste = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub

                    End If

                    hvwBeIndexDaten = New hvwBeListenDruck.frmIndexDaten
                    FormÖffnen(hvwBeIndexDaten, tn.Text, tn.ImageIndex)

                Case "Sachkontenliste"

                    ' This print entry is gated by SachkontenSaldenListe, the same right as the
                    ' Saldenlisten entries further down.
                    If Info.Zugriffsrecht.SachkontenSaldenListe = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwSachkontenListe = New rennoTec.frmSachkontenListe
                    FormÖffnen(hvwSachkontenListe, tn.Text, tn.ImageIndex)

                ' Kautionsdatenliste checks Kautionsliste, a right whose name differs from the
                ' caption. Any search for the right by caption text has to account for that.
                Case "Kautionsdatenliste"

                    If Info.Zugriffsrecht.Kautionsliste = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwKautionsdatenListe = New rennoTec.frmKautionsdatenListe
                    FormÖffnen(hvwKautionsdatenListe, tn.Text, tn.ImageIndex)

                Case "Stammblätter"

                    If Info.Zugriffsrecht.Stammblätter = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwStammblatt = New hvwBeListenDruck.frmStammblatt
                    ' CType throws InvalidCastException if the form does not inherit
                    ' hvwStandardForm. The Catch then reports it, and nothing is opened or logged,
                    ' because FormÖffnen comes after the cast. druckSupportsBriefkopf is set only
                    ' on the entries that cast this way.
                    CType(hvwStammblatt, quariRa.hvwStandardForm).druckSupportsBriefkopf = True
                    FormÖffnen(hvwStammblatt, tn.Text, tn.ImageIndex)

                ' Zinsliste stores a dalvaTor form into the field dalvaTor, which has the same
                ' name as its namespace.
                Case "Zinsliste"

                    If Info.Zugriffsrecht.ZinsListe = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    dalvaTor = New dalvaTor.frmZinsliste
                    FormÖffnen(dalvaTor, tn.Text, tn.ImageIndex)

                ' frmGuRListe and frmMahnDruck come from the same hvwMahnDruck namespace. They
                ' check different rights, GuRListe here and Mahndruck under "Mahnungen".
                Case "Guthaben- u. Rückstandsliste"

                    If Info.Zugriffsrecht.GuRListe = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwGuRListe = New hvwMahnDruck.frmGuRListe
                    FormÖffnen(hvwGuRListe, tn.Text, tn.ImageIndex)

                ' "Standard", "Monatsset", "Quartalset" and "Vorschreibungen Quer" share
                ' frmZahlscheinDruck and the Zahlschein right and differ only in Art. Because
                ' dispatch ignores the tree, a node with one of these generic captions opens
                ' payment slips wherever it sits.
                Case "Standard"

                    ' This is the first of the four Zahlschein variants. They all assign into the
                    ' one ixtaVik field, so the field refers to whichever variant was opened last.
                    If Info.Zugriffsrecht.Zahlschein = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    ixtaVik = New ixtaVik.frmZahlscheinDruck
                    ' Global. reaches the namespace past the field ixtaVik of the same
                    ' name. The same reason applies to the Global. prefixes with teldeVel,
                    ' cydeVio and hvwBkAbr further down.
                    ixtaVik.Art = Global.ixtaVik.frmZahlscheinDruck.ZahlscheinArt.Standard
                    FormÖffnen(ixtaVik, tn.Text, tn.ImageIndex)

                Case "Monatsset"

                    If Info.Zugriffsrecht.Zahlschein = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    ' The caption "Monatsset" maps directly to ZahlscheinArt.Monatsset.
                    ixtaVik = New ixtaVik.frmZahlscheinDruck
                    ixtaVik.Art = Global.ixtaVik.frmZahlscheinDruck.ZahlscheinArt.Monatsset
                    FormÖffnen(ixtaVik, tn.Text, tn.ImageIndex)

                Case "Quartalset"

                    If Info.Zugriffsrecht.Zahlschein = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    ' The caption "Quartalset" has one s, while the enum member is Quartalsset
                    ' with two. The Case string follows the node caption, not the enum name.
                    ixtaVik = New ixtaVik.frmZahlscheinDruck
                    ixtaVik.Art = Global.ixtaVik.frmZahlscheinDruck.ZahlscheinArt.Quartalsset
                    FormÖffnen(ixtaVik, tn.Text, tn.ImageIndex)

                Case "Vorschreibungen Quer"

                    If Info.Zugriffsrecht.Zahlschein = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    ' "Vorschreibungen Quer" selects ZahlscheinArt.Verständigung and opens it as a
                    ' Zahlschein form. The upright entry "Vorschreibungen Hoch" is handled by a
                    ' different class.
                    ixtaVik = New ixtaVik.frmZahlscheinDruck
                    ixtaVik.Art = Global.ixtaVik.frmZahlscheinDruck.ZahlscheinArt.Verständigung
                    FormÖffnen(ixtaVik, tn.Text, tn.ImageIndex)

                Case "Vorschreibungen Hoch"

                    ' This entry is not a fifth Zahlschein variant. It checks Verständigung and
                    ' opens frmVerständigung with letterhead support.
                    If Info.Zugriffsrecht.Verständigung = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwVerständigung = New hvwVerständigung.frmVerständigung
                    ' The cast runs after New. If it throws, hvwVerständigung already holds the
                    ' new, unopened instance.
                    CType(hvwVerständigung, quariRa.hvwStandardForm).druckSupportsBriefkopf = True
                    FormÖffnen(hvwVerständigung, tn.Text, tn.ImageIndex)

                Case "Jahresauswertung"

                    ' The group caption "Norvarel-Diagramm erstellen" is filtered out before
                    ' Select Case. Only the four diagram leaves reach this point: Jahresauswertung
                    ' gives JahrAusw, Einzelauswertung gives EinzelAusw, "Prozentuale Auswertung"
                    ' gives PrBez, and "Neuvergabe und Rückgabe" gives NeuRück.
                    If Info.Zugriffsrecht.NorvarelDiagramme = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwNorvarelDiagramme = New rennoTec.frmNORVARELDruck
                    ' The four diagram entries share the NorvarelDiagramme right, the frmNORVARELDruck class
                    ' and the hvwNorvarelDiagramme field, and NorvarelDiaArt alone separates them.
                    hvwNorvarelDiagramme.NorvarelDiaArt = rennoTec.frmNORVARELDruck.NorvarelDiagrammArt.JahrAusw
                    FormÖffnen(hvwNorvarelDiagramme, tn.Text, tn.ImageIndex)

                Case "Einzelauswertung"

                    If Info.Zugriffsrecht.NorvarelDiagramme = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwNorvarelDiagramme = New rennoTec.frmNORVARELDruck
                    ' Each diagram entry replaces hvwNorvarelDiagramme with a new instance whose
                    ' NorvarelDiaArt is set before FormÖffnen.
                    hvwNorvarelDiagramme.NorvarelDiaArt = rennoTec.frmNORVARELDruck.NorvarelDiagrammArt.EinzelAusw
                    FormÖffnen(hvwNorvarelDiagramme, tn.Text, tn.ImageIndex)

                Case "Prozentuale Auswertung"

                    If Info.Zugriffsrecht.NorvarelDiagramme = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwNorvarelDiagramme = New rennoTec.frmNORVARELDruck
                    hvwNorvarelDiagramme.NorvarelDiaArt = rennoTec.frmNORVARELDruck.NorvarelDiagrammArt.PrBez
                    FormÖffnen(hvwNorvarelDiagramme, tn.Text, tn.ImageIndex)

                Case "Neuvergabe und Rückgabe"

                    If Info.Zugriffsrecht.NorvarelDiagramme = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwNorvarelDiagramme = New rennoTec.frmNORVARELDruck
                    hvwNorvarelDiagramme.NorvarelDiaArt = rennoTec.frmNORVARELDruck.NorvarelDiagrammArt.NeuRück
                    FormÖffnen(hvwNorvarelDiagramme, tn.Text, tn.ImageIndex)

                Case "Bestandnehmer-Kontoauszüge drucken"

                    If Info.Zugriffsrecht.BnKontoAuszüge = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwBnKontoauszüge = New hvwKontenDruck.frmBnKonten
                    ' Art separates this entry from the Sub-Bestandnehmer one below, which opens
                    ' the same form with SubBestandnehmer under the same BnKontoAuszüge right and into the
                    ' same field.
                    hvwBnKontoauszüge.Art = hvwKontenDruck.frmBnKonten.AufrufArt.Bestandnehmer
                    ' The cast runs after Art is set. If the cast throws, hvwBnKontoauszüge holds
                    ' a configured instance that was never opened, and the Catch reports the
                    ' failure.
                    CType(hvwBnKontoauszüge, quariRa.hvwStandardForm).druckSupportsBriefkopf = True
                    FormÖffnen(hvwBnKontoauszüge, tn.Text, tn.ImageIndex)

                Case "Sub-Bestandnehmer-Kontoauszüge drucken"

                    If Info.Zugriffsrecht.BnKontoAuszüge = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwBnKontoauszüge = New hvwKontenDruck.frmBnKonten
                    hvwBnKontoauszüge.Art = hvwKontenDruck.frmBnKonten.AufrufArt.SubBestandnehmer
                    ' The Sub-Bestandnehmer variant keeps the same order: Art first, then the
                    ' letterhead flag, then FormÖffnen.
                    CType(hvwBnKontoauszüge, quariRa.hvwStandardForm).druckSupportsBriefkopf = True
                    FormÖffnen(hvwBnKontoauszüge, tn.Text, tn.ImageIndex)

                Case "Sachkontenauszug drucken"

                    If Info.Zugriffsrecht.SachkontenAuszug = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwSachKontenauszüge = New hvwKontenDruck.frmSachkonten
                    ' This is frmSachkonten from hvwKontenDruck. The Saldenlisten entries further
                    ' down use a different class of the same name from lanteRa.
                    hvwSachKontenauszüge.sachKontenDruckArt = hvwKontenDruck.frmSachkonten.SachkontenArt.Sachkonten
                    FormÖffnen(hvwSachKontenauszüge, tn.Text, tn.ImageIndex)

                ' The Subverwaltung statement checks SachkontenAuszug, the same right as
                ' "Sachkontenauszug drucken" just above. Refusing that right blocks both.
                Case "Subverwaltung Kontoauszug drucken"

                    If Info.Zugriffsrecht.SachkontenAuszug = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    ' A separate field holds the Subverwaltung instance, so opening it does not
                    ' replace hvwSachKontenauszüge from the entry above.
                    hvwSachKontenauszügeSubVerw = New hvwKontenDruck.frmSachkonten
                    hvwSachKontenauszügeSubVerw.sachKontenDruckArt = hvwKontenDruck.frmSachkonten.SachkontenArt.SubVerwaltung
                    ' The tab title here is a fixed string instead of the node caption. The event
                    ' log and tabHeaders after End Select still record the caption "Subverwaltung
                    ' Kontoauszug drucken".
                    FormÖffnen(hvwSachKontenauszügeSubVerw, "Sachkontenauszug Subverwaltung", tn.ImageIndex)

                ' ObjLöschen gates deleting objects here and also "Objekte wiederherstellen"
                ' further down.
                Case "Objekt löschen"

                    If Info.Zugriffsrecht.ObjLöschen = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwObjLöschen = New hvwHilfsprogramme.frmObjLöschen
                    FormÖffnen(hvwObjLöschen, tn.Text, tn.ImageIndex)

                ' BeLöschen is read by four entries: deleting a Bestandseinheit, a Bestandnehmer
                ' or a SUB-Bestandnehmer, and restoring a Bestandseinheit.
                Case "Bestandseinheit löschen"

                    If Info.Zugriffsrecht.BeLöschen = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwBeLöschen = New hvwHilfsprogramme.frmBeLöschen
                    FormÖffnen(hvwBeLöschen, tn.Text, tn.ImageIndex)

                Case "Hauseigentümer löschen"

                    If Info.Zugriffsrecht.HeLöschen = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwHeLöschen = New hvwHilfsprogramme.frmHeLöschen
                    FormÖffnen(hvwHeLöschen, tn.Text, tn.ImageIndex)

                Case "Bestandnehmer löschen"

                    ' Deleting a Bestandnehmer or SUB-Bestandnehmer checks BeLöschen. That is also
                    ' the right for deleting and restoring a Bestandseinheit.
                    If Info.Zugriffsrecht.BeLöschen = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwBnLöschen = New hvwHilfsprogramme.frmBnLöschen
                    FormÖffnen(hvwBnLöschen, tn.Text, tn.ImageIndex)

                ' The caption writes SUB in capitals, and the Case string has to match that form.
                ' This entry opens frmSubBnLöschen, a different class from frmBnLöschen.
                Case "SUB-Bestandnehmer löschen"

                    If Info.Zugriffsrecht.BeLöschen = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwSubBnLöschen = New hvwHilfsprogramme.frmSubBnLöschen
                    FormÖffnen(hvwSubBnLöschen, tn.Text, tn.ImageIndex)

                ' The Kreditoren statement checks KredKontoauszug. The three statement entries
                ' from here set druckSupportsBriefkopf through the hvwStandardForm cast before
                ' FormÖffnen.
                Case "Kreditoren Kontoauszug drucken"

                    If Info.Zugriffsrecht.KredKontoauszug = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwKreditorenKontoauszüge = New hvwKontenDruck.frmKreditoren
                    CType(hvwKreditorenKontoauszüge, quariRa.hvwStandardForm).druckSupportsBriefkopf = True
                    FormÖffnen(hvwKreditorenKontoauszüge, tn.Text, tn.ImageIndex)

                ' The Debitoren statement checks DebKontoauszug, one of four Debitoren rights,
                ' alongside DebitorenStamm, DebKontobewegungen and DebSaldenlisten.
                Case "Debitoren Kontoauszug drucken"

                    If Info.Zugriffsrecht.DebKontoauszug = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwDebitorenKontoauszüge = New hvwKontenDruck.frmDebitoren
                    CType(hvwDebitorenKontoauszüge, quariRa.hvwStandardForm).druckSupportsBriefkopf = True
                    FormÖffnen(hvwDebitorenKontoauszüge, tn.Text, tn.ImageIndex)

                ' The owner statement checks HeKontoauszug. This is separate from HeKontobewegung,
                ' which gates the owner movements view further down.
                Case "Hauseigentümer-Kontoauszüge drucken"

                    If Info.Zugriffsrecht.HeKontoauszug = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwHeKontoauszüge = New hvwKontenDruck.frmHeKonten
                    CType(hvwHeKontoauszüge, quariRa.hvwStandardForm).druckSupportsBriefkopf = True
                    FormÖffnen(hvwHeKontoauszüge, tn.Text, tn.ImageIndex)

                Case "Buchungen zu einer Journalnummer löschen"

                    ' The four entries from here share BuchungLöschen. This includes the analysis
                    ' of BN and HE bookings, which opens under the same right as the deletion and
                    ' reset tools.
                    If Info.Zugriffsrecht.BuchungLöschen = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwBuJournalLöschen = New hvwHilfsprogramme.frmBuJournalLöschen
                    FormÖffnen(hvwBuJournalLöschen, tn.Text, tn.ImageIndex)

                ' Resetting the month transfer opens frmMonÜbLöschen under BuchungLöschen. Booking
                ' the month change itself, "Monatswechsel buchen", checks Monatswechsel instead.
                Case "Monats-Überleitung rücksetzen"

                    If Info.Zugriffsrecht.BuchungLöschen = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwMonÜbRückstz = New hvwHilfsprogramme.frmMonÜbLöschen
                    FormÖffnen(hvwMonÜbRückstz, tn.Text, tn.ImageIndex)

                ' Resetting the Rollung opens frmRollungLöschen, the third BuchungLöschen entry.
                Case "Rollung zurücksetzen"

                    If Info.Zugriffsrecht.BuchungLöschen = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwRollungRückstz = New hvwHilfsprogramme.frmRollungLöschen
                    FormÖffnen(hvwRollungRückstz, tn.Text, tn.ImageIndex)

                Case "BN und HE Buchungen analysieren"

                    If Info.Zugriffsrecht.BuchungLöschen = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwBnHeBuchungsPrüfer = New hvwHilfsprogramme.frmBnHeBuchungsprüfer
                    FormÖffnen(hvwBnHeBuchungsPrüfer, tn.Text, tn.ImageIndex)

                ' The standalone Bn check has its own right, BnSätzePrüfen, and is not tied to
                ' BuchungLöschen.
                Case "Alleinstehende Bn-Sätze prüfen/löschen"

                    If Info.Zugriffsrecht.BnSätzePrüfen = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwEinzelBnCheck = New hvwHilfsprogramme.frmEinzelBnCheck
                    FormÖffnen(hvwEinzelBnCheck, tn.Text, tn.ImageIndex)

                ' Analysing Vorschreibungen checks VorschrAnalysieren. The date analysis further
                ' down checks a separate right, VorschrDatPrüfen.
                Case "Vorschreibungen analysieren"

                    If Info.Zugriffsrecht.VorschrAnalysieren = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwVoSatzCheck = New hvwHilfsprogramme.frmVoSatzCheck
                    FormÖffnen(hvwVoSatzCheck, tn.Text, tn.ImageIndex)

                ' Changing object bank account names checks ObjBankkontoBezÄndern and opens a
                ' hvwHilfsprogramme form.
                Case "Objekt-Bankkontobezeichnungen ändern"

                    If Info.Zugriffsrecht.ObjBankkontoBezÄndern = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwObjKontobezÄndern = New hvwHilfsprogramme.frmObjKontobezÄndern
                    FormÖffnen(hvwObjKontobezÄndern, tn.Text, tn.ImageIndex)

                ' hvwMahnDruck is both the field and the namespace. After New the name is read as
                ' a type, just as for "Guthaben- u. Rückstandsliste" above.
                Case "Mahnungen"

                    If Info.Zugriffsrecht.Mahndruck = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwMahnDruck = New hvwMahnDruck.frmMahnDruck
                    FormÖffnen(hvwMahnDruck, tn.Text, tn.ImageIndex)

                Case "Buchungsjournale drucken"

                    ' No access right is checked for this entry, so every user who can click it
                    ' opens the form.
                    hvwBuJournalDruck = New prileVex.frmBuJournalDruck
                    FormÖffnen(hvwBuJournalDruck, tn.Text, tn.ImageIndex)

                ' The Bn number check has its own right, BnNrPrüfen.
                Case "Bestandnehmernummern überprüfen"

                    If Info.Zugriffsrecht.BnNrPrüfen = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwBnNrCheck = New hvwHilfsprogramme.frmBnNrCheck
                    FormÖffnen(hvwBnNrCheck, tn.Text, tn.ImageIndex)

                ' The debit/credit check checks SollHabenPrüfung. The caption contains a slash and
                ' a comma, and the Case string must reproduce both.
                Case "Soll/Haben Prüfung, angleichen"

                    If Info.Zugriffsrecht.SollHabenPrüfung = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwSHprüfen = New hvwHilfsprogramme.frmSHprüfen
                    FormÖffnen(hvwSHprüfen, tn.Text, tn.ImageIndex)

                Case "HV-Datenbanken Reparieren und Verdichten"

                    If Info.Zugriffsrecht.KomprRepairDb = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    ' Opening the repair form first requires SchliesseAlleTabs to return True. It
                    ' runs after the right check and before the form is created. On False the
                    ' repair form is not created, nothing is opened and nothing is logged.
                    If SchliesseAlleTabs(False) = False Then Exit Sub

                    hvwRepairDb = New hvwHilfsprogramme.frmRepairDb
                    FormÖffnen(hvwRepairDb, tn.Text, tn.ImageIndex)

                Case "Bestandnehmer Kontobewegungen Bildkonto"

                    If Info.Zugriffsrecht.BnKontobewegungen = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    ' The Boolean argument is the only difference from the Sub-Bestandnehmer entry
                    ' below, which passes True under the same right and into the same field. These
                    ' Bildkonto forms receive Info through the constructor.
                    hvwBnBildkonto = New hvwBildkonten.frmBnBildkonto_NEU(Info, False)
                    FormÖffnen(hvwBnBildkonto, tn.Text, tn.ImageIndex)

                Case "Sub-Bestandnehmer Kontobewegungen Bildkonto"

                    If Info.Zugriffsrecht.BnKontobewegungen = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwBnBildkonto = New hvwBildkonten.frmBnBildkonto_NEU(Info, True)
                    FormÖffnen(hvwBnBildkonto, tn.Text, tn.ImageIndex)

                Case "Hauseigentümer-Kontobewegungen"

                    If Info.Zugriffsrecht.HeKontobewegung = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    ' frmHeBildkonto_NEU takes only Info. Unlike the Bestandnehmer and
                    ' Debitor/Kreditor Bildkonto forms, it gets no Boolean variant flag.
                    hvwHeBildkonto = New hvwBildkonten.frmHeBildkonto_NEU(Info)
                    FormÖffnen(hvwHeBildkonto, tn.Text, tn.ImageIndex)

                Case "Kreditoren Kontobewegungen"

                    If Info.Zugriffsrecht.KredKontobewegungen = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    ' Kreditoren pass False and Debitoren pass True to the same
                    ' frmDebKredBildkonto. Each checks its own right and keeps its own field.
                    hvwKrBildkonto = New hvwBildkonten.frmDebKredBildkonto(Info, False)
                    FormÖffnen(hvwKrBildkonto, tn.Text, tn.ImageIndex)

                Case "Debitoren Kontobewegungen"

                    If Info.Zugriffsrecht.DebKontobewegungen = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    ' Debitoren keep hvwDeBildkonto apart from hvwKrBildkonto. Opening one
                    ' therefore does not replace the reference held for the other.
                    hvwDeBildkonto = New hvwBildkonten.frmDebKredBildkonto(Info, True)
                    FormÖffnen(hvwDeBildkonto, tn.Text, tn.ImageIndex)

                Case "Sachkonten Kontobewegungen Bildanzeige"

                    If Info.Zugriffsrecht.SachkontenBewegungen = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    ' The main administration uses frmSachkontenBildkonto_NEU with
                    ' BildkontenArt.HauptVerw. The Sub-Verwaltung entry below opens a different
                    ' class, frmSubSachkontenBildkonto, under the same SachkontenBewegungen right.
                    hvwSachkontenBildkonto = New hvwBildkonten.frmSachkontenBildkonto_NEU(Info, hvwBildkonten.frmBildKonten.BildkontenArt.HauptVerw)
                    FormÖffnen(hvwSachkontenBildkonto, tn.Text, tn.ImageIndex)

                Case "Sub-Verwaltung Kontobewegungen Bildanzeige"

                    If Info.Zugriffsrecht.SachkontenBewegungen = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    ' frmSubSachkontenBildkonto takes Info alone, with no BildkontenArt, and is
                    ' stored in hvwSubSachkontenBildkonto, apart from the main administration
                    ' field.
                    hvwSubSachkontenBildkonto = New hvwBildkonten.frmSubSachkontenBildkonto(Info)
                    FormÖffnen(hvwSubSachkontenBildkonto, tn.Text, tn.ImageIndex)

                ' Three entries deal with Normdatenträger, each under its own right:
                ' EinzügeNormdatenträger here, NormdatenträgerPrüfen just below and
                ' ÜberwAusgabeNorm for transfers further down.
                Case "Einzüge Ausgabe auf Normdatenträger"

                    If Info.Zugriffsrecht.EinzügeNormdatenträger = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwEinzAusgabe = New hvwEinzAusgabe.frmEinzAusgabe
                    FormÖffnen(hvwEinzAusgabe, tn.Text, tn.ImageIndex)

                Case "Normdatenträger kontrollieren"

                    If Info.Zugriffsrecht.NormdatenträgerPrüfen = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwNormdatCheck = New hvwHilfsprogramme.frmNormdatCheck
                    FormÖffnen(hvwNormdatCheck, tn.Text, tn.ImageIndex)

                ' The field prileVexEinzüge holds a form from lorvoTia, not from prileVex. In this
                ' handler the field name does not indicate the namespace of the class it holds.
                Case "Buchung Zahlungseingang Einzüge"

                    If Info.Zugriffsrecht.BuchungEinzüge = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    prileVexEinzüge = New lorvoTia.frmEinzüge
                    FormÖffnen(prileVexEinzüge, tn.Text, tn.ImageIndex)

                ' The Zahlscheine payment booking checks BuchungZahlscheine, which is separate
                ' from the Zahlschein right that gates printing payment slips.
                Case "Buchung Zahlungseingang Zahlscheine"

                    If Info.Zugriffsrecht.BuchungZahlscheine = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    prileVexZahlscheine = New lorvoTia.frmZahlscheine
                    FormÖffnen(prileVexZahlscheine, tn.Text, tn.ImageIndex)

                ' The date analysis checks VorschrDatPrüfen and opens frmVoDatumCheck from
                ' hvwHilfsprogramme.
                Case "Vorschreibungsdatümer analysieren"

                    If Info.Zugriffsrecht.VorschrDatPrüfen = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwVoDatumCheck = New hvwHilfsprogramme.frmVoDatumCheck
                    FormÖffnen(hvwVoDatumCheck, tn.Text, tn.ImageIndex)

                ' This master checks ObjHMZResStamm. The settlement
                ' "Hauptmietzinsreserve-Abrechnung" further down checks HauptMietzinsRes instead.
                Case "Objekt-HMZzReserve-/EHB-Jahressummenstamm"

                    If Info.Zugriffsrecht.ObjHMZResStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwHmzResStamm = New hvwHauptMzResStamm.frmHauptMzResStamm
                    FormÖffnen(hvwHmzResStamm, tn.Text, tn.ImageIndex)

                Case "Sachkonten Saldenlisten"

                    If Info.Zugriffsrecht.SachkontenSaldenListe = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwSachkontenSaldenliste = New lanteRa.frmSachkonten
                    ' HV and SUBVerw choose the variant, and each variant has its own field. Both
                    ' entries check SachkontenSaldenListe.
                    hvwSachkontenSaldenliste.sachKontenDruckArt = lanteRa.frmSachkonten.SachkontenArt.Sachkonten
                    FormÖffnen(hvwSachkontenSaldenliste, tn.Text, tn.ImageIndex)

                Case "Subverwaltung Saldenlisten"

                    If Info.Zugriffsrecht.SachkontenSaldenListe = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwSubSachkontenSaldenliste = New lanteRa.frmSachkonten
                    hvwSubSachkontenSaldenliste.sachKontenDruckArt = lanteRa.frmSachkonten.SachkontenArt.SubVerwaltung
                    FormÖffnen(hvwSubSachkontenSaldenliste, tn.Text, tn.ImageIndex)

                Case "Kreditoren Saldenliste"

                    If Info.Zugriffsrecht.KredSaldenlisten = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwKredSaldenListe = New lanteRa.frmDebKred
                    ' Kreditoren and Debitoren open the same frmDebKred, distinguished by
                    ' AuswVerarbArt. Each checks its own right.
                    hvwKredSaldenListe.AuswVerarbArt = lanteRa.frmDebKred.Art.Kreditor
                    FormÖffnen(hvwKredSaldenListe, tn.Text, tn.ImageIndex)

                Case "Debitoren Saldenliste"

                    If Info.Zugriffsrecht.DebSaldenlisten = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwDebSaldenListe = New lanteRa.frmDebKred
                    hvwDebSaldenListe.AuswVerarbArt = lanteRa.frmDebKred.Art.Debitor
                    FormÖffnen(hvwDebSaldenListe, tn.Text, tn.ImageIndex)

                ' obtaViaStamm is both field and namespace. "Beiblatt drucken" further down uses
                ' the obtaVia namespace and the HeBeiblatt right, not ObjBeiblattStamm.
                Case "Objekt-Beiblatt-Jahresdatenstamm"

                    If Info.Zugriffsrecht.ObjBeiblattStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    obtaViaStamm = New obtaViaStamm.frmBeiblattStamm
                    FormÖffnen(obtaViaStamm, tn.Text, tn.ImageIndex)

                Case "Neues Buchungsjahr erstellen"

                    ' Creating a new booking year and the closing/opening booking share the
                    ' Jahreswechsel right.
                    If Info.Zugriffsrecht.Jahreswechsel = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwJahrÜb = New hvwJahrÜb.frmJahrÜb
                    FormÖffnen(hvwJahrÜb, tn.Text, tn.ImageIndex)

                Case "Jahresabschluss-/Eröffnungsbuchung"

                    If Info.Zugriffsrecht.Jahreswechsel = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwJahrAbschlEröff = New hvwJahrÜb.frmJahrAbschlEröff
                    FormÖffnen(hvwJahrAbschlEröff, tn.Text, tn.ImageIndex)

                ' Monatswechsel is its own right, separate from Jahreswechsel, which covers the
                ' two year-change entries above.
                Case "Monatswechsel buchen"

                    If Info.Zugriffsrecht.Monatswechsel = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwMonÜb = New hvwMonÜb.frmMonÜb
                    FormÖffnen(hvwMonÜb, tn.Text, tn.ImageIndex)

                ' The group caption "Hauptmietzinsreserve" leaves before Select Case. This
                ' hyphenated caption is a different string and reaches this Case.
                Case "Hauptmietzinsreserve-Abrechnung"

                    If Info.Zugriffsrecht.HauptMietzinsRes = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwHmzRes = New hvwHauptMzRes.frmHmzRes
                    FormÖffnen(hvwHmzRes, tn.Text, tn.ImageIndex)

                Case "HE-Abrechnung durchführen"

                    ' The four HE settlement entries share HeAbr. Only carrying out the settlement
                    ' turns on letterhead support.
                    If Info.Zugriffsrecht.HeAbr = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwHeAbr = New hvwHeAbr.frmHeAbr
                    CType(hvwHeAbr, quariRa.hvwStandardForm).druckSupportsBriefkopf = True
                    FormÖffnen(hvwHeAbr, tn.Text, tn.ImageIndex)

                ' This caption begins "He-" in mixed case, while "HE-Ergebnisse" and
                ' "HE-Ergebnisse drucken" use capitals. Each Case string copies its own node
                ' caption exactly.
                Case "He-Ergebnisse buchen"

                    If Info.Zugriffsrecht.HeAbr = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwHeAbrBuchen = New hvwHeAbr.frmHeAbrBuchen
                    FormÖffnen(hvwHeAbrBuchen, tn.Text, tn.ImageIndex)

                Case "HE-Ergebnisse"

                    If Info.Zugriffsrecht.HeAbr = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwHeAbrBildanzeige = New hvwHeAbr.frmHeAbrBildanzeige
                    FormÖffnen(hvwHeAbrBildanzeige, tn.Text, tn.ImageIndex)

                Case "HE-Ergebnisse drucken"

                    If Info.Zugriffsrecht.HeAbr = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwHeAbrErgDruck = New hvwHeAbr.frmHeAbrErgDruck
                    FormÖffnen(hvwHeAbrErgDruck, tn.Text, tn.ImageIndex)

                ' The fee invoice checks Honorarrechnung and turns on letterhead support through
                ' the hvwStandardForm cast, just as the HE settlement does.
                Case "Honorarrechnung drucken"

                    If Info.Zugriffsrecht.Honorarrechnung = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwHeHonorar = New hvwHeHonorar.frmHeHonorar
                    CType(hvwHeHonorar, quariRa.hvwStandardForm).druckSupportsBriefkopf = True
                    FormÖffnen(hvwHeHonorar, tn.Text, tn.ImageIndex)

                Case "Objektabrechnung Mieter"

                    If Info.Zugriffsrecht.BkAbr = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    ' The four BK entries differ only in two flags. EigentümerAbr is False for
                    ' Mieter and True for Eigentümer, and ObjektAbr is True for Objektabrechnung
                    ' and False for Einzelabrechnung. Mieter/Objekt is therefore False/True and
                    ' Eigentümer/Einzel is True/False. All four reuse the hvwBkAbr field.
                    hvwBkAbr = New hvwBkAbr.frmBkAbr
                    hvwBkAbr.EigentümerAbr = False
                    hvwBkAbr.ObjektAbr = True
                    CType(hvwBkAbr, quariRa.hvwStandardForm).druckSupportsBriefkopf = True
                    FormÖffnen(hvwBkAbr, tn.Text, tn.ImageIndex)

                Case "Objektabrechnung Eigentümer"

                    If Info.Zugriffsrecht.BkAbr = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwBkAbr = New hvwBkAbr.frmBkAbr
                    ' Objektabrechnung Eigentümer sets EigentümerAbr = True and ObjektAbr = True,
                    ' the True/True combination of the two flags.
                    hvwBkAbr.EigentümerAbr = True
                    hvwBkAbr.ObjektAbr = True
                    CType(hvwBkAbr, quariRa.hvwStandardForm).druckSupportsBriefkopf = True
                    FormÖffnen(hvwBkAbr, tn.Text, tn.ImageIndex)

                Case "Einzelabrechnung Mieter"

                    If Info.Zugriffsrecht.BkAbr = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwBkAbr = New hvwBkAbr.frmBkAbr
                    ' Einzelabrechnung Mieter is the False/False combination, so neither the owner
                    ' nor the object flag is set.
                    hvwBkAbr.EigentümerAbr = False
                    hvwBkAbr.ObjektAbr = False
                    CType(hvwBkAbr, quariRa.hvwStandardForm).druckSupportsBriefkopf = True
                    FormÖffnen(hvwBkAbr, tn.Text, tn.ImageIndex)

                Case "Einzelabrechnung Eigentümer"

                    If Info.Zugriffsrecht.BkAbr = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwBkAbr = New hvwBkAbr.frmBkAbr
                    hvwBkAbr.EigentümerAbr = True
                    hvwBkAbr.ObjektAbr = False
                    CType(hvwBkAbr, quariRa.hvwStandardForm).druckSupportsBriefkopf = True
                    FormÖffnen(hvwBkAbr, tn.Text, tn.ImageIndex)

                Case "Einzelabrechnung Ergebnis-Bildanzeige"

                    If Info.Zugriffsrecht.BkAbr = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwBkAbrEinzelBildanzeige = New hvwBkAbr.frmBkAbrEinzelBildanzeige
                    ' frmBkAbrEinzelBildanzeige is opened in three ways. It uses AbrArt.keine
                    ' here, BkKurzVerw for the object result view below, and ÖNORM under the
                    ' ÖNORMAbr right further down. Each of the three keeps its own field.
                    hvwBkAbrEinzelBildanzeige.init(Global.hvwBkAbr.AbrArt.keine)
                    FormÖffnen(hvwBkAbrEinzelBildanzeige, tn.Text, tn.ImageIndex)

                Case "Objektabrechnung Ergebnis-Bildanzeige"

                    If Info.Zugriffsrecht.BkAbr = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwBkAbrObjBildanzeige = New hvwBkAbr.frmBkAbrEinzelBildanzeige
                    hvwBkAbrObjBildanzeige.init(Global.hvwBkAbr.AbrArt.BkKurzVerw)
                    FormÖffnen(hvwBkAbrObjBildanzeige, tn.Text, tn.ImageIndex)

                ' "Ergebnisse buchen" is a generic caption. A node with this text opens the BK
                ' booking form in whichever tree it sits.
                Case "Ergebnisse buchen"

                    If Info.Zugriffsrecht.BkAbr = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwBkAbrBuchen = New hvwBkAbr.frmBkAbrBuchen
                    FormÖffnen(hvwBkAbrBuchen, tn.Text, tn.ImageIndex)

                Case "Ergebnisse in Vorschreibung übernehmen"

                    If Info.Zugriffsrecht.BkAbr = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    ' The BK transfer into the Vorschreibung opens hvwBkAbr.frmBkAbrVorschr. The
                    ' ÖNORM counterpart further down uses a class of the same name from hvwÖNORM.
                    hvwBkAbrVorschr = New hvwBkAbr.frmBkAbrVorschr
                    FormÖffnen(hvwBkAbrVorschr, tn.Text, tn.ImageIndex)

                Case "Abrechnungsergebnisse drucken"

                    If Info.Zugriffsrecht.BkAbr = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwBkAbrErgDruck = New hvwBkAbr.frmBkAbrErgDruck
                    FormÖffnen(hvwBkAbrErgDruck, tn.Text, tn.ImageIndex)

                ' The group caption "Be/Bn-Stamm" is filtered out earlier. This Case has a
                ' different caption and opens brariTo.frmBeStamm under BeBnStamm.
                Case "Bestandseinheiten/-nehmerstamm"

                    If Info.Zugriffsrecht.BeBnStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    brariTo = New brariTo.frmBeStamm
                    FormÖffnen(brariTo, tn.Text, tn.ImageIndex)

                Case "Sachkonten-Detailliste zur USt Voranmeldung"

                    ' All five USt entries check UStVoranmeldung, including the two annual-return
                    ' entries. ListenArt picks the list or form variant, and all five share the
                    ' teldeVel field.
                    If Info.Zugriffsrecht.UStVoranmeldung = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    teldeVel = New teldeVel.frmSteuer
                    teldeVel.ListenArt = Global.teldeVel.frmSteuer.Art.VoranmeldKontendetailListe
                    FormÖffnen(teldeVel, tn.Text, tn.ImageIndex)

                Case "USt-Voranmeldung mit integriertem Formulardruck"

                    If Info.Zugriffsrecht.UStVoranmeldung = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    teldeVel = New teldeVel.frmSteuer
                    teldeVel.ListenArt = Global.teldeVel.frmSteuer.Art.VoranmeldFormularInklDruck
                    FormÖffnen(teldeVel, tn.Text, tn.ImageIndex)

                Case "USt-Voranmeldung als Liste (kein Formular)"

                    If Info.Zugriffsrecht.UStVoranmeldung = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    teldeVel = New teldeVel.frmSteuer
                    teldeVel.ListenArt = Global.teldeVel.frmSteuer.Art.VoranmeldListendruck
                    FormÖffnen(teldeVel, tn.Text, tn.ImageIndex)

                ' The two annual-return variants use the Jahreserkl enum members but still check
                ' UStVoranmeldung, just as the three monthly ones do.
                Case "Sachkonten-Detailliste zur USt Jahreserklärung"

                    If Info.Zugriffsrecht.UStVoranmeldung = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    teldeVel = New teldeVel.frmSteuer
                    teldeVel.ListenArt = Global.teldeVel.frmSteuer.Art.JahreserklKontendetailListe
                    FormÖffnen(teldeVel, tn.Text, tn.ImageIndex)

                Case "USt-Jahreserklärung als Liste (kein Formular)"

                    If Info.Zugriffsrecht.UStVoranmeldung = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    teldeVel = New teldeVel.frmSteuer
                    teldeVel.ListenArt = Global.teldeVel.frmSteuer.Art.JahreserklListendruck
                    FormÖffnen(teldeVel, tn.Text, tn.ImageIndex)

                Case "Adress-Etiketten"

                    If Info.Zugriffsrecht.Adressetiketten = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwAdressEtiketten = New hvwBeListenDruck.frmAdressEtiketten
                    FormÖffnen(hvwAdressEtiketten, tn.Text, tn.ImageIndex)

                ' frmFAB comes from the teldeVel namespace but is stored in hvwFAB. Opening it
                ' therefore leaves the teldeVel field used by the USt entries untouched.
                Case "Finanzamtsbestätigung"

                    If Info.Zugriffsrecht.FaBestätigungen = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwFAB = New teldeVel.frmFAB
                    FormÖffnen(hvwFAB, tn.Text, tn.ImageIndex)

                Case "BMD Export"

                    ' BMD export, the BMD field definition, and both booking-file import and
                    ' export use the AllgBuSchnittstelle right.
                    If Info.Zugriffsrecht.AllgBuSchnittstelle = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    ' The BMD forms come from ixveRex and are stored in two separate fields,
                    ' hvwFrmExportBMD and hvwFrmBMDExportfelder.
                    hvwFrmExportBMD = New ixveRex.frmExport
                    FormÖffnen(hvwFrmExportBMD, tn.Text, tn.ImageIndex)

                Case "BMD Exportfelder definieren"

                    If Info.Zugriffsrecht.AllgBuSchnittstelle = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwFrmBMDExportfelder = New ixveRex.frmExportfelderDefinieren
                    FormÖffnen(hvwFrmBMDExportfelder, tn.Text, tn.ImageIndex)

                ' The Wertsicherung right gates processing, the notification, and
                ' "Wertsicherungseinstellungen zurücksetzen" further down.
                Case "Wertsicherungsverarbeitung"

                    If Info.Zugriffsrecht.Wertsicherung = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    pelsaBexVerarbeitung = New pelsaBex.frmWertsicherung
                    FormÖffnen(pelsaBexVerarbeitung, tn.Text, tn.ImageIndex)

                Case "Wertsicherungsverständigung"

                    If Info.Zugriffsrecht.Wertsicherung = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    pelsaBexVerständigung = New pelsaBex.frmVerständigung
                    ' The Wertsicherung notification turns on letterhead support. Processing, just
                    ' above, does not set the flag.
                    CType(pelsaBexVerständigung, quariRa.hvwStandardForm).druckSupportsBriefkopf = True
                    FormÖffnen(pelsaBexVerständigung, tn.Text, tn.ImageIndex)

                Case "Beiblatt drucken"

                    If Info.Zugriffsrecht.HeBeiblatt = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    ' The field obtaVia_NEU holds obtaVia.frmBeiblatt_NEU. The HeBeiblatt right is
                    ' separate from the ObjBeiblattStamm right used for the annual data master.
                    obtaVia_NEU = New obtaVia.frmBeiblatt_NEU
                    CType(obtaVia_NEU, quariRa.hvwStandardForm).druckSupportsBriefkopf = True
                    FormÖffnen(obtaVia_NEU, tn.Text, tn.ImageIndex)

                ' Direktbuchen checks ObjDirektbuchen. "Buchungsjournale drucken", from the same
                ' prileVex namespace, opens without any check.
                Case "Direktbuchen"

                    If Info.Zugriffsrecht.ObjDirektbuchen = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwDirektbuchen = New prileVex.frmDirektbuchen
                    FormÖffnen(hvwDirektbuchen, tn.Text, tn.ImageIndex)

                Case "Kurzfassung (Einzelabrechnung)"

                    ' All ÖNORM settlement entries from here to the transfer into the
                    ' Vorschreibung share the ÖNORMAbr right.
                    If Info.Zugriffsrecht.ÖNORMAbr = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwÖNORMKurz = New hvwÖNORM.TEST_frmKurzfassung_NEU
                    FormÖffnen(hvwÖNORMKurz, tn.Text, tn.ImageIndex)

                Case "Langfassung (Objektabrechnung)"

                    If Info.Zugriffsrecht.ÖNORMAbr = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwÖNORMLang = New hvwÖNORM.frmLangfassung
                    FormÖffnen(hvwÖNORMLang, tn.Text, tn.ImageIndex)

                Case "Rücklagenabrechnung"

                    If Info.Zugriffsrecht.ÖNORMAbr = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwÖNORMRücklage = New hvwÖNORM.frmRücklagen
                    FormÖffnen(hvwÖNORMRücklage, tn.Text, tn.ImageIndex)

                ' "Ergebnis-Bildanzeige" is a generic caption, and by the caption rule it opens
                ' the ÖNORM view wherever it appears. The BK views use the longer captions that
                ' name Einzel- or Objektabrechnung.
                Case "Ergebnis-Bildanzeige"

                    If Info.Zugriffsrecht.ÖNORMAbr = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwÖNORMBildanzeige = New hvwBkAbr.frmBkAbrEinzelBildanzeige
                    hvwÖNORMBildanzeige.init(Global.hvwBkAbr.AbrArt.ÖNORM)
                    FormÖffnen(hvwÖNORMBildanzeige, tn.Text, tn.ImageIndex)

                Case "Ergebnisse drucken"

                    If Info.Zugriffsrecht.ÖNORMAbr = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    ' This is frmBkAbrErgDruck from hvwÖNORM, not the hvwBkAbr class of the same
                    ' name used for "Abrechnungsergebnisse drucken".
                    hvwÖNORMErgDruck = New hvwÖNORM.frmBkAbrErgDruck
                    FormÖffnen(hvwÖNORMErgDruck, tn.Text, tn.ImageIndex)

                Case "ÖNORM-Ergebnisse in Vorschreibung übernehmen"

                    If Info.Zugriffsrecht.ÖNORMAbr = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    ' hvwÖNORM.frmBkAbrVorschr shares its class name with the BK transfer form in
                    ' hvwBkAbr. The namespace prefix alone decides which class is created.
                    hvwÖNORMVorschr = New hvwÖNORM.frmBkAbrVorschr
                    FormÖffnen(hvwÖNORMVorschr, tn.Text, tn.ImageIndex)

                Case "Buchungsdatei exportieren"

                    If Info.Zugriffsrecht.AllgBuSchnittstelle = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    cydeVio = New cydeVio.frmAllgBuSchnittstelle
                    ' Export and import open the same frmAllgBuSchnittstelle into the same field,
                    ' and SchnittstArt alone decides the direction.
                    cydeVio.SchnittstArt = Global.cydeVio.frmAllgBuSchnittstelle.ESchnittstArt.Export
                    FormÖffnen(cydeVio, tn.Text, tn.ImageIndex)

                Case "Buchungsdatei importieren"

                    If Info.Zugriffsrecht.AllgBuSchnittstelle = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    cydeVio = New cydeVio.frmAllgBuSchnittstelle
                    cydeVio.SchnittstArt = Global.cydeVio.frmAllgBuSchnittstelle.ESchnittstArt.Import
                    FormÖffnen(cydeVio, tn.Text, tn.ImageIndex)

                Case "Überweisungen erfassen, ändern"

                    If Info.Zugriffsrecht.ÜberwErfassen = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    veldeTor = New veldeTor.frmÜberweis
                    ' bBeginnMitNeuer is False for both transfer-entry items, so bVorrÜberw alone
                    ' separates the two.
                    veldeTor.bBeginnMitNeuer = False
                    veldeTor.bVorrÜberw = False
                    FormÖffnen(veldeTor, tn.Text, tn.ImageIndex)

                Case "Vorratsüberweisung erfassen, ändern"

                    If Info.Zugriffsrecht.ÜberwErfassen = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    veldeTor = New veldeTor.frmÜberweis
                    veldeTor.bBeginnMitNeuer = False
                    veldeTor.bVorrÜberw = True
                    FormÖffnen(veldeTor, tn.Text, tn.ImageIndex)

                Case "Erfasste Überweisungen Bildanzeige"

                    If Info.Zugriffsrecht.ÜberwBildanzeige = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    veldeTorBildanzeige = New veldeTor.frmBildanzeige
                    ' The display form uses VorrÜberw, without the b prefix, to separate ordinary
                    ' and Vorrat transfers under the ÜberwBildanzeige right.
                    veldeTorBildanzeige.VorrÜberw = False
                    FormÖffnen(veldeTorBildanzeige, tn.Text, tn.ImageIndex)

                Case "Vorratsüberweisungen Bildanzeige"

                    If Info.Zugriffsrecht.ÜberwBildanzeige = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    veldeTorBildanzeige = New veldeTor.frmBildanzeige
                    veldeTorBildanzeige.VorrÜberw = True
                    FormÖffnen(veldeTorBildanzeige, tn.Text, tn.ImageIndex)

                Case "Bilanzpositionenstamm (analog HV7)"

                    ' The four balance sheet entries share the BilanzGuV right.
                    If Info.Zugriffsrecht.BilanzGuV = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    ' The Case strings here include "(analog HV7)" with parentheses. The group
                    ' node "Bilanz-Saldenliste (analog HV7)" is a different string and leaves
                    ' earlier.
                    hvwAlteBilanzPosStamm = New elroFen.frmAlteBilanzPosStamm
                    FormÖffnen(hvwAlteBilanzPosStamm, tn.Text, tn.ImageIndex)

                Case "Bilanz, GuV-Positionenstamm"

                    If Info.Zugriffsrecht.BilanzGuV = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwBilanzPosStamm = New elroFen.frmBilanzPosStamm
                    FormÖffnen(hvwBilanzPosStamm, tn.Text, tn.ImageIndex)

                Case "Bilanz, GuV drucken"

                    If Info.Zugriffsrecht.BilanzGuV = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwBilanzDruck = New lanteRa.frmBilanz
                    FormÖffnen(hvwBilanzDruck, tn.Text, tn.ImageIndex)

                Case "Saldenliste drucken (analog HV7)"

                    If Info.Zugriffsrecht.BilanzGuV = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    ' The HV7-style balance list comes from lanteRa, the namespace that also
                    ' supplies frmBilanz and the Saldenlisten forms.
                    hvwBilanzDruckHV7 = New lanteRa.frmBilanzAnalogHV7
                    FormÖffnen(hvwBilanzDruckHV7, tn.Text, tn.ImageIndex)

                Case "Heizkosten Export"

                    ' The three Heizkosten entries open without any access-right check.
                    hvwHeizkostenSchnittstelleExport = New hvwHKSchnittstelle.frmHKSchnittstelleExport
                    FormÖffnen(hvwHeizkostenSchnittstelleExport, tn.Text, tn.ImageIndex)

                Case "Heizkosten Import"

                    ' Import, like Export above, opens without a right check into a field of its
                    ' own.
                    hvwHeizkostenSchnittstelleImport = New hvwHKSchnittstelle.frmHKSchnittstelleImport
                    FormÖffnen(hvwHeizkostenSchnittstelleImport, tn.Text, tn.ImageIndex)

                Case "Heizkosten Parameterstamm"

                    ' The Heizkosten parameter master, the third unchecked Heizkosten entry, opens
                    ' frmHKParameterStamm.
                    hvwHkSchnittstelleParameterStamm = New hvwHKSchnittstelle.frmHKParameterStamm
                    FormÖffnen(hvwHkSchnittstelleParameterStamm, tn.Text, tn.ImageIndex)

                Case "Artikelstamm"

                    ' The six Rechnungswesen entries from Artikelstamm to "Auftrag erfassen,
                    ' ändern" share the Rechnungswesen right.
                    If Info.Zugriffsrecht.Rechnungswesen = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwArtikelstamm = New norsaRia.frmArtikelstamm
                    FormÖffnen(hvwArtikelstamm, tn.Text, tn.ImageIndex)

                Case "Sollstellung"

                    If Info.Zugriffsrecht.Rechnungswesen = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    ' Sollstellung is a Rechnungswesen entry and opens norsaRia.frmSollstellungen.
                    hvwSollstellung = New norsaRia.frmSollstellungen
                    FormÖffnen(hvwSollstellung, tn.Text, tn.ImageIndex)

                Case "Fakturenliste"

                    If Info.Zugriffsrecht.Rechnungswesen = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwFakturenliste = New norsaRia.frmFakturenListe
                    FormÖffnen(hvwFakturenliste, tn.Text, tn.ImageIndex)

                Case "Fakturendruck"

                    If Info.Zugriffsrecht.Rechnungswesen = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwFakturendruck = New norsaRia.frmFakturenDruck
                    FormÖffnen(hvwFakturendruck, tn.Text, tn.ImageIndex)

                Case "Lieferschein drucken"

                    If Info.Zugriffsrecht.Rechnungswesen = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwFakturendruck = New norsaRia.frmFakturenDruck
                    ' This is the same frmFakturenDruck as "Fakturendruck". Lieferscheine = True
                    ' and AuswertArt = 1 are the only settings that set this entry apart. Both
                    ' entries use the hvwFakturendruck field, so opening one replaces the
                    ' reference to the other.
                    hvwFakturendruck.Lieferscheine = True
                    hvwFakturendruck.AuswertArt = 1
                    FormÖffnen(hvwFakturendruck, tn.Text, tn.ImageIndex)

                Case "Auftrag erfassen, ändern"

                    If Info.Zugriffsrecht.Rechnungswesen = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    ' Taking and changing orders is the last of the six Rechnungswesen entries and
                    ' opens norsaRia.frmAuftragNEUTEST.
                    hvwAuftragErfassen = New norsaRia.frmAuftragNEUTEST
                    FormÖffnen(hvwAuftragErfassen, tn.Text, tn.ImageIndex)

                Case "Hausbesorger-Überweisungen buchen"

                    If Info.Zugriffsrecht.Lohnverrechnung = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    ' Hausbesorger transfers and payroll both open frmBuSchnittstelle under the
                    ' Lohnverrechnung right. AuswahlArt distinguishes them, and each keeps its own
                    ' field.
                    hvwHBÜberweis = New cydeVio.frmBuSchnittstelle
                    ' Global. is still needed, although this field has a different name. The class
                    ' also has a field called cydeVio, assigned for the booking-file entries
                    ' above, and that field would hide the namespace in this expression.
                    hvwHBÜberweis.AuswahlArt = Global.cydeVio.frmBuSchnittstelle.EAuswahlArt.Hausbesorger
                    FormÖffnen(hvwHBÜberweis, tn.Text, tn.ImageIndex)

                Case "Lohnverrechnungen buchen"

                    If Info.Zugriffsrecht.Lohnverrechnung = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwLohnverrechnung = New cydeVio.frmBuSchnittstelle
                    hvwLohnverrechnung.AuswahlArt = Global.cydeVio.frmBuSchnittstelle.EAuswahlArt.Lohnverrechnung
                    FormÖffnen(hvwLohnverrechnung, tn.Text, tn.ImageIndex)

                ' Moving objects out and back checks ObjAuslagern, which is separate from the
                ' ObjLöschen right used for deletion and restore.
                Case "Objekt auslagern/rückspielen"

                    If Info.Zugriffsrecht.ObjAuslagern = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwObjAuslagern = New hvwHilfsprogramme.frmObjAuslagern
                    FormÖffnen(hvwObjAuslagern, tn.Text, tn.ImageIndex)

                ' The transfer entries use eight separate rights: ÜberwErfassen, ÜberwBildanzeige,
                ' ÜberwReaktivieren, ÜberwListendruck, BelegDrucken, VorratsüberwAbrufen,
                ' ÜberwBuchen and ÜberwAusgabeNorm.
                Case "Überweisungen reaktivieren"

                    If Info.Zugriffsrecht.ÜberwReaktivieren = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwÜberwReaktivieren = New veldeTor.frmReaktivieren
                    FormÖffnen(hvwÜberwReaktivieren, tn.Text, tn.ImageIndex)

                Case "Erfasste Überweisungen Listendruck"

                    If Info.Zugriffsrecht.ÜberwListendruck = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwÜberwListe = New veldeTor.frmÜberweisListe
                    FormÖffnen(hvwÜberwListe, tn.Text, tn.ImageIndex)

                Case "Belege für Ablage in Akt drucken"

                    If Info.Zugriffsrecht.BelegDrucken = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwÜberwBelege = New veldeTor.frmBeleg
                    FormÖffnen(hvwÜberwBelege, tn.Text, tn.ImageIndex)

                Case "Vorratsüberweisungen abrufen"

                    If Info.Zugriffsrecht.VorratsüberwAbrufen = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwVorratsÜberwAbrufen = New veldeTor.frmVorratsÜberweisAbrufen
                    FormÖffnen(hvwVorratsÜberwAbrufen, tn.Text, tn.ImageIndex)

                Case "Überweisungen automatisch buchen"

                    If Info.Zugriffsrecht.ÜberwBuchen = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwÜberwBuchen = New veldeTor.frmÜberwBuchen
                    FormÖffnen(hvwÜberwBuchen, tn.Text, tn.ImageIndex)

                Case "Überweisungen Ausgabe auf Normdatenträger"

                    If Info.Zugriffsrecht.ÜberwAusgabeNorm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwÜberwAusgabe = New veldeTor.frmÜberwAusgabe
                    FormÖffnen(hvwÜberwAusgabe, tn.Text, tn.ImageIndex)

                ' Bank-Kontodatenstamm checks Bankkontenstamm and opens
                ' hvwBaStamm.frmKontoDatenStamm, which is separate from the bank-code master.
                Case "Bank-Kontodatenstamm"

                    If Info.Zugriffsrecht.Bankkontenstamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwKontoDatenStamm = New hvwBaStamm.frmKontoDatenStamm
                    FormÖffnen(hvwKontoDatenStamm, tn.Text, tn.ImageIndex)

                Case "Postenliste"

                    If Info.Zugriffsrecht.Postenstamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwPostenListe = New rennoTec.frmPostenListe
                    FormÖffnen(hvwPostenListe, tn.Text, tn.ImageIndex)

                Case "Ratenbrief drucken"

                    ' The Ratenbrief and Ratenvereinbarung entries check BeBnStamm, except
                    ' "Ratenbrief Texte verwalten", which checks Textestamm.
                    If Info.Zugriffsrecht.BeBnStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwRatenbrief = New brariTo.frmBnRatenbrief
                    FormÖffnen(hvwRatenbrief, tn.Text, tn.ImageIndex)

                ' Managing instalment letter texts checks Textestamm, so it falls with the sixteen
                ' text entries and not with the BeBnStamm entries around it.
                Case "Ratenbrief Texte verwalten"

                    If Info.Zugriffsrecht.Textestamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwRatenbriefText = New cyriRa.frmRatenbriefTexte
                    FormÖffnen(hvwRatenbriefText, tn.Text, tn.ImageIndex)

                Case "Ratenvereinbarungs-Liste drucken"

                    If Info.Zugriffsrecht.BeBnStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwRatenvereinbarungsListe = New brariTo.frmBnRatenListendruck
                    FormÖffnen(hvwRatenvereinbarungsListe, tn.Text, tn.ImageIndex)

                ' Deleting passive instalment agreements checks BeBnStamm, the same right as
                ' printing the instalment letter and the instalment list.
                Case "Passive Ratenvereinbarungen löschen"

                    If Info.Zugriffsrecht.BeBnStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwPassiveRVsEntfernen = New brariTo.frmBnRatenPassiveRVsEntfernen
                    FormÖffnen(hvwPassiveRVsEntfernen, tn.Text, tn.ImageIndex)

                ' Resetting the Wertsicherung settings checks Wertsicherung and opens a
                ' hvwHilfsprogramme form, not a pelsaBex one.
                Case "Wertsicherungseinstellungen zurücksetzen"

                    If Info.Zugriffsrecht.Wertsicherung = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwWsEinstReset = New hvwHilfsprogramme.frmWertsicherungsdatenReset
                    FormÖffnen(hvwWsEinstReset, tn.Text, tn.ImageIndex)

                Case "Adressen synchronisieren"

                    ' Synchronising addresses, merging addresses and reprinting the email log all
                    ' check Adressstamm.
                    If Info.Zugriffsrecht.Adressstamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwAktualisiereAdressen = New hvwHilfsprogramme.frmAktualisierAdressen
                    FormÖffnen(hvwAktualisiereAdressen, tn.Text, tn.ImageIndex)

                Case "Adressen zusammenführen"

                    If Info.Zugriffsrecht.Adressstamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwAdressenMerger = New hvwHilfsprogramme.frmAdressenMerger
                    FormÖffnen(hvwAdressenMerger, tn.Text, tn.ImageIndex)

                Case "Email-Protokoll nachdrucken"

                    If Info.Zugriffsrecht.Adressstamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwEmailProtokollDruck = New hvwVerständigung.frmEmailProtokollDruck
                    FormÖffnen(hvwEmailProtokollDruck, tn.Text, tn.ImageIndex)

                Case "Objekte wiederherstellen"

                    ' Each restore entry checks the right of the matching delete entry:
                    ' ObjLöschen, BeLöschen or HeLöschen.
                    If Info.Zugriffsrecht.ObjLöschen = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwObjekteWiederherstellen = New hvwHilfsprogramme.frmObjWiederherstellen
                    FormÖffnen(hvwObjekteWiederherstellen, tn.Text, tn.ImageIndex)

                Case "Bestandseinheit wiederherstellen"

                    If Info.Zugriffsrecht.BeLöschen = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwBEsWiederherstellen = New hvwHilfsprogramme.frmBeWiederherstellen
                    FormÖffnen(hvwBEsWiederherstellen, tn.Text, tn.ImageIndex)

                Case "Hauseigentümer wiederherstellen"

                    If Info.Zugriffsrecht.HeLöschen = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwHEsWiederherstellen = New hvwHilfsprogramme.frmHeWiederherstellen
                    FormÖffnen(hvwHEsWiederherstellen, tn.Text, tn.ImageIndex)

                Case "Subbestandnehmerstamm"

                    ' This check runs before the access right, so a user without BeBnStamm still
                    ' sees the update message first. A True result stops here with the message and
                    ' without a log entry.
                    If updater.checkUpdate(False) Then
                        ' This MsgBox passes no style or title, unlike the not-implemented message
                        ' in Case Else. It is shown before any right check, so a refused user sees
                        ' the update message rather than BenutzerRechteFehler.
                        MsgBox("Es fehlt das Datenbankupdate 54 und 58. Dieses ist zwingend erforderlich um die SubBn Verwaltung aufzurufen." & vbCrLf &
                               "Im Menüpunkt 'Hilfe'->'Datenbakupdate' das Update 58 auswählen und bestätigen.")
                        Exit Sub
                    End If

                    ' The right is read only when checkUpdate(False) returned False, so this point
                    ' is reached only on that path.
                    If Info.Zugriffsrecht.BeBnStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwSubBnStamm = New hvwSubBnVerwaltung.frmSubBnStamm
                    FormÖffnen(hvwSubBnStamm, tn.Text, tn.ImageIndex)

                Case "Sub-Bestandnehmerbuchungen überleiten"

                    ' Sub-Bn transfer and the internet export below do not repeat the update check
                    ' that guards Subbestandnehmerstamm. They check only BeBnStamm.
                    If Info.Zugriffsrecht.BeBnStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    hvwSubBnBuchungÜberleiten = New hvwSubBnVerwaltung.frmBuchungÜberleiten
                    FormÖffnen(hvwSubBnBuchungÜberleiten, tn.Text, tn.ImageIndex)

                Case "Export ins Internet"

                    If Info.Zugriffsrecht.BeBnStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                        BenutzerRechteFehler(tn.Text)
                        Exit Sub
                    End If

                    ' The internet export is the last BeBnStamm entry. It opens
                    ' hvwInternetExport.frmExportMain into the field of the same name.
                    hvwInternetExport = New hvwInternetExport.frmExportMain
                    FormÖffnen(hvwInternetExport, tn.Text, tn.ImageIndex)

                ' Case Else catches any caption that is neither in the group list nor in a Case
                ' above. A misspelt node such as "Heizkosten Exporte" lands here and shows the
                ' not-implemented message.
                Case Else
                    ' Execution carries on past End Select after this message. A caption without a
                    ' Case therefore still gets an event-log entry and a tabHeaders entry,
                    ' although no form was opened.
                    MsgBox("Formular """ & tn.Text & """ noch nicht implementiert!", vbInformation, "Nicht implementiert")

            End Select

            ' This point is reached only when no branch left through Exit Sub. A refused right, a
            ' pending database update or a failed SchliesseAlleTabs leave no log entry and no tab
            ' header. The node caption is what gets logged, even where the tab was given a
            ' different title.
            Dim EventText As String = tn.Text
            ' Info.UserNr is read only after FormÖffnen has returned, together with the Mandant
            ' number used below.
            Dim UserNr As Integer = Info.UserNr
            ' Substring(5) drops the first five characters of the label, and Trim removes the
            ' spaces around the rest, so a label of "12345 xyz" gives "xyz". If the label is
            ' shorter than five characters, Substring throws. The Catch then reports the error,
            ' but the module tab is already open by then and neither the event-log entry nor the
            ' tabHeaders entry is written.
            Dim User As String = Trim(lblUser.Text.Substring(5))
            ' The entry holds the user number, the name read from lblUser, the caption and the
            ' current Mandant number. It is written only after FormÖffnen has returned.
            eventLog.addEvent(UserNr, User, EventText, Info.MandantNummer)

            ' tabHeaders can still be Nothing at the first successful click, so it is created here
            ' on demand.
            If tabHeaders Is Nothing Then tabHeaders = New List(Of String)
            ' List.Contains compares strings ordinally and case-sensitively. Opening the same
            ' entry twice therefore records its caption once. The list keeps captions in
            ' first-open order, and nothing here ever removes one.
            If Not tabHeaders.Contains(EventText) Then tabHeaders.Add(EventText)

        Catch ex As Exception

            ' ProgrammName is set before VbStandardFehler so that the report names this handler.
            ' The exception is not rethrown. A failure in a right check, a constructor, FormÖffnen
            ' or the logging ends here, and whatever ran before the failure stays done.
            AllgError.ProgrammName = "hvwHauptbild, in lstStamm_MouseDown"
            ' The Catch covers the logging steps as well. A failure in eventLog.addEvent therefore
            ' ends up here after the form is already open.
            AllgError.VbStandardFehler(ex)

            ' After the report the method returns to lstStamm_MouseDown. That handler's own Catch
            ' is not reached, because nothing is rethrown from here.
            Exit Sub

        End Try

    End Sub

End Class
