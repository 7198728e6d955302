''' <summary>
''' Holds one access level per program function as a flat set of private fields, each initialized to
''' Berechtigung.Vollzugriff and exposed through a public read/write property that returns or stores
''' exactly that field. No member reads or changes another member's field, so there is no shared
''' state between properties and no call order to respect: a caller fills the object by setting
''' properties one at a time and later reads them back. Because the class is marked Serializable,
''' formatters that honor that attribute persist the private fields rather than the properties, so
''' the field names and types define the stored shape. No setter checks or clamps the value it is
''' given.
''' </summary>
<Serializable()>
Public Class Zugriffsrechte


    ''' <summary>
    ''' Berechtigung Zugriffsrechtnummer
    ''' [Vollzugriff]
    ''' 0 ... Vollzugriff (default)
    ''' [Nur Lese Zugriff]
    ''' 10 ... NUR Lesezugriff
    ''' [Kein Zugriff]
    ''' 20 ... KEIN Zugriff
    ''' </summary>
    Public Enum Berechtigung As Integer
        ''' <summary>
        ''' Vollzugriff is 0, which is also the value an Integer-backed enum field holds when
        ''' nothing is assigned, so a field left without an initializer would still read as full
        ''' access.
        ''' </summary>
        Vollzugriff = 0
        ''' <summary>
        ''' The regular levels rise by 10 with each step of restriction: 0 full, 10 read only, 20
        ''' none. A numeric test such as value &gt;= Lesezugriff is true for 10 and 20 and false for
        ''' 0.
        ''' </summary>
        Lesezugriff = 10
        ''' <summary>
        ''' Intern at 99 sorts above KeinZugriff, so a check that relies on numeric order would rank
        ''' it as the most restrictive level; code that compares levels this way has to handle
        ''' Intern on its own.
        ''' </summary>
        KeinZugriff = 20
        ' mit 99 kennzeichnen weil es nur intern (HVW)
        ' ist und zu keiner Programm-Berechtigung führen darf.
        Intern = 99
    End Enum


#Region "Zugriffsrechte"

    ' Werden mit Default Vollzugriff gesetzt
    Private varBenutzerstamm As Berechtigung = Berechtigung.Vollzugriff
    ''' <summary>
    ''' Initializers like these run in the constructor. A formatter that rebuilds the object from a
    ''' stream without calling the constructor assigns the stored field values instead, so the
    ''' Vollzugriff defaults apply to newly created instances.
    ''' </summary>
    Private varFirmenstamm As Berechtigung = Berechtigung.Vollzugriff
    ''' <summary>
    ''' Within this class a field is read and written only by its own property; varMandantenstamm,
    ''' for example, changes only through the MandantenStamm setter, and no other member derives a
    ''' value from it.
    ''' </summary>
    Private varMandantenstamm As Berechtigung = Berechtigung.Vollzugriff
    'Löschen von ......
    Private varObjLöschen As Berechtigung = Berechtigung.Vollzugriff
    ''' <summary>
    ''' The deletion fields are separate values with no link between them: setting varObjLöschen to
    ''' KeinZugriff leaves varBeLöschen and varHeLöschen at whatever they held, and likewise
    ''' varBuchungenLöschen further down.
    ''' </summary>
    Private varBeLöschen As Berechtigung = Berechtigung.Vollzugriff
    Private varHeLöschen As Berechtigung = Berechtigung.Vollzugriff
    Private varSollHabenPrüfung As Berechtigung = Berechtigung.Vollzugriff
    ''' <summary>
    ''' This field backs the property DBReperatur. Field-based serialization stores it as
    ''' varDBReparatur, while callers only see the property spelling, so renaming either one affects
    ''' a different side.
    ''' </summary>
    Private varDBReparatur As Berechtigung = Berechtigung.Vollzugriff
    ''' <summary>
    ''' Backs the property NormdatenträgerPrüfen; the field name lacks the Prüfen suffix.
    ''' </summary>
    Private varNormdatenträger As Berechtigung = Berechtigung.Vollzugriff
    Private varObjAuslagern As Berechtigung = Berechtigung.Vollzugriff
    ''' <summary>
    ''' Backs the property BuchungLöschen, which uses the singular form of the name.
    ''' </summary>
    Private varBuchungenLöschen As Berechtigung = Berechtigung.Vollzugriff
    ''' <summary>
    ''' Backs the property BnSätzePrüfen; the field spells the prefix with upper-case BN.
    ''' </summary>
    Private varBNSätzePrüfen As Berechtigung = Berechtigung.Vollzugriff
    Private varObjBankkontoBezÄndern As Berechtigung = Berechtigung.Vollzugriff
    Private varVorschrAnalysieren As Berechtigung = Berechtigung.Vollzugriff
    Private varVorschrDatPrüfen As Berechtigung = Berechtigung.Vollzugriff
    Private varBnNrPrüfen As Berechtigung = Berechtigung.Vollzugriff
    '############## Grunddaten #################################
    Private varIBANKonverter As Berechtigung = Berechtigung.Vollzugriff
    ''' <summary>
    ''' The Grunddaten heading here covers IBANKonverter, Adressstamm, Textestamm and FaStamm, while
    ''' the property section below places IBANKonverter alone under its own heading; headings are
    ''' plain comments and group nothing in code.
    ''' </summary>
    Private varAdressstamm As Berechtigung = Berechtigung.Vollzugriff
    Private varTextestamm As Berechtigung = Berechtigung.Vollzugriff
    Private varFaStamm As Berechtigung = Berechtigung.Vollzugriff
    ' #### BK/HK Berei ###################################################
    Private varSchlüsselstamm As Berechtigung = Berechtigung.Vollzugriff
    ''' <summary>
    ''' varPostenstamm and varPostengruppe are separate values; restricting one does not restrict
    ''' the other.
    ''' </summary>
    Private varPostenstamm As Berechtigung = Berechtigung.Vollzugriff
    Private varPostengruppe As Berechtigung = Berechtigung.Vollzugriff
    Private varBkBlockPosStamm As Berechtigung = Berechtigung.Vollzugriff
    ''' <summary>
    ''' VB identifiers may start with letters such as Ö, so varÖNORMPosStamm and its property are
    ''' valid as written; anything that handles these member names as text, such as a serialized
    ''' stream or a reflection lookup by string, needs the exact Unicode spelling.
    ''' </summary>
    Private varÖNORMPosStamm As Berechtigung = Berechtigung.Vollzugriff
    ' #### Bu Nutzung ########################################################
    Private varBuTextestamm As Berechtigung = Berechtigung.Vollzugriff
    Private varDarlehenstamm As Berechtigung = Berechtigung.Vollzugriff
    Private varObjBeiblattStamm As Berechtigung = Berechtigung.Vollzugriff
    Private varObjHMZResStamm As Berechtigung = Berechtigung.Vollzugriff
    ' #### Bu Bereich ########################################################'
    Private varObjStamm As Berechtigung = Berechtigung.Vollzugriff
    Private varSachkontenstamm As Berechtigung = Berechtigung.Vollzugriff
    ''' <summary>
    ''' varObjDirektbuchen is one of several Direktbuchen fields (also BeBn, He, Kred and Deb); each
    ''' is its own value, so permission for one booking area is never inferred from another.
    ''' </summary>
    Private varObjDirektbuchen As Berechtigung = Berechtigung.Vollzugriff
    Private varObjBuJournalDruck As Berechtigung = Berechtigung.Vollzugriff
    Private varSachkontenBewegungen As Berechtigung = Berechtigung.Vollzugriff
    Private varSachkontenAuszug As Berechtigung = Berechtigung.Vollzugriff
    Private varSachkontenSaldenliste As Berechtigung = Berechtigung.Vollzugriff
    ''' <summary>
    ''' varUStVoranmeldung and varUStJahreserklärung are kept apart, so an instance can hold
    ''' Vollzugriff in one and KeinZugriff in the other.
    ''' </summary>
    Private varUStVoranmeldung As Berechtigung = Berechtigung.Vollzugriff
    Private varUStJahreserklärung As Berechtigung = Berechtigung.Vollzugriff
    ''' <summary>
    ''' varMonatsWechsel and varJahresWechsel capitalize Wechsel, while their properties
    ''' Monatswechsel and Jahreswechsel do not; the field spelling is what field-based serialization
    ''' records.
    ''' </summary>
    Private varMonatsWechsel As Berechtigung = Berechtigung.Vollzugriff
    Private varJahresWechsel As Berechtigung = Berechtigung.Vollzugriff
    Private varLohnVerrechnung As Berechtigung = Berechtigung.Vollzugriff
    Private varAllgBuSchnittstelle As Berechtigung = Berechtigung.Vollzugriff
    Private varBkAbr As Berechtigung = Berechtigung.Vollzugriff
    Private varÖNORMAbr As Berechtigung = Berechtigung.Vollzugriff
    Private varHauptMietzinsRes As Berechtigung = Berechtigung.Vollzugriff
    Private varBilanzSaldenliste As Berechtigung = Berechtigung.Vollzugriff
    Private varBilanzGuV As Berechtigung = Berechtigung.Vollzugriff
    ''' <summary>
    ''' Last field under the Bu Bereich heading; in the property section, everything from
    ''' BuTexteStamm down to Rechnungswesen sits under a single heading instead of the two used
    ''' here.
    ''' </summary>
    Private varRechnungswesen As Berechtigung = Berechtigung.Vollzugriff
    ' #### Bankkonto #########################################################'
    Private varBeBnStamm As Berechtigung = Berechtigung.Vollzugriff
    Private varBeBnDirektbuchen As Berechtigung = Berechtigung.Vollzugriff
    Private varBuchungZahlscheine As Berechtigung = Berechtigung.Vollzugriff
    Private varBuchungEinzüge As Berechtigung = Berechtigung.Vollzugriff
    ''' <summary>
    ''' Backs the property BeBnJournalDruck, whose name drops the Bu part; ObjBuJournalDruck is a
    ''' separate setting with its own field.
    ''' </summary>
    Private varBeBnBuJournalDruck As Berechtigung = Berechtigung.Vollzugriff
    Private varBnKontobewegungen As Berechtigung = Berechtigung.Vollzugriff
    ''' <summary>
    ''' varBnInternetExport is independent of varBmdExport in the Zusatzanwendungen group.
    ''' </summary>
    Private varBnInternetExport As Berechtigung = Berechtigung.Vollzugriff
    Private varBnKontoAuszüge As Berechtigung = Berechtigung.Vollzugriff
    Private varEinzügeNormdatenträger As Berechtigung = Berechtigung.Vollzugriff
    Private varGuRListe As Berechtigung = Berechtigung.Vollzugriff
    ''' <summary>
    ''' varMahndruck closes the bank account group; it shares no storage with varZahlschein or
    ''' varVerständigung in the report group.
    ''' </summary>
    Private varMahndruck As Berechtigung = Berechtigung.Vollzugriff
    ' ##################### Indexverwaltung ##################################################
    Private varIndexStamm As Berechtigung = Berechtigung.Vollzugriff
    Private varWertsicherung As Berechtigung = Berechtigung.Vollzugriff
    ' ################ He-Heizkostenverrechnung #############
    Private varHeKontenstamm As Berechtigung = Berechtigung.Vollzugriff
    Private varHeDirektbuchen As Berechtigung = Berechtigung.Vollzugriff
    Private varHeKontoauszug As Berechtigung = Berechtigung.Vollzugriff
    Private varHeKontobewegung As Berechtigung = Berechtigung.Vollzugriff
    ''' <summary>
    ''' Backs the property Honorarrechnung, which uses the singular form.
    ''' </summary>
    Private varHonorarrechnungen As Berechtigung = Berechtigung.Vollzugriff
    Private varHeAbr As Berechtigung = Berechtigung.Vollzugriff
    Private varHeBeiblatt As Berechtigung = Berechtigung.Vollzugriff
    '###################### Kred/Deb-Darlehensverwaltung ####################
    Private varKreditorenstamm As Berechtigung = Berechtigung.Vollzugriff
    Private varKredDirektbuchen As Berechtigung = Berechtigung.Vollzugriff
    Private varKredKontobewegungen As Berechtigung = Berechtigung.Vollzugriff
    Private varKredKontoauszug As Berechtigung = Berechtigung.Vollzugriff
    Private varKredSaldenlisten As Berechtigung = Berechtigung.Vollzugriff
    ''' <summary>
    ''' The Debitoren fields repeat the Kreditoren set above one for one, from stamm to
    ''' Saldenlisten; the two sets share no storage, so each side has to be set on its own.
    ''' </summary>
    Private varDebitorenstamm As Berechtigung = Berechtigung.Vollzugriff
    Private varDebDirektbuchen As Berechtigung = Berechtigung.Vollzugriff
    Private varDebKontobewegungen As Berechtigung = Berechtigung.Vollzugriff
    Private varDebKontoauszug As Berechtigung = Berechtigung.Vollzugriff
    Private varDebSaldenlisten As Berechtigung = Berechtigung.Vollzugriff
    ' #################### Finanzverwaltung ###################################'
    Private varBLZStamm As Berechtigung = Berechtigung.Vollzugriff
    Private varBankkontenstamm As Berechtigung = Berechtigung.Vollzugriff
    ''' <summary>
    ''' The Überw fields here and the Vorratsüberw fields below hold separate values even where the
    ''' suffixes match; ÜberwErfassen and VorratsüberwErfassen, for example, are set independently.
    ''' </summary>
    Private varÜberwErfassen As Berechtigung = Berechtigung.Vollzugriff
    Private varÜberwBildanzeige As Berechtigung = Berechtigung.Vollzugriff
    Private varÜberwListendruck As Berechtigung = Berechtigung.Vollzugriff
    Private varÜberwAusgabeNorm As Berechtigung = Berechtigung.Vollzugriff
    Private varÜberwReaktivieren As Berechtigung = Berechtigung.Vollzugriff
    Private varÜberwBuchen As Berechtigung = Berechtigung.Vollzugriff
    Private varBelegDrucken As Berechtigung = Berechtigung.Vollzugriff
    Private varVorratsüberwErfassen As Berechtigung = Berechtigung.Vollzugriff
    Private varVorratsüberwBildanzeige As Berechtigung = Berechtigung.Vollzugriff
    Private varVorratsüberwAbrufen As Berechtigung = Berechtigung.Vollzugriff
    ' ############## Berichte - Listen - Etiketten ############################################
    Private varObjListe As Berechtigung = Berechtigung.Vollzugriff
    Private varZinsliste As Berechtigung = Berechtigung.Vollzugriff
    Private varVerständigung As Berechtigung = Berechtigung.Vollzugriff
    ''' <summary>
    ''' varZahlschein here and varBuchungZahlscheine in the bank account group are two separate
    ''' settings.
    ''' </summary>
    Private varZahlschein As Berechtigung = Berechtigung.Vollzugriff
    Private varBeIndexdatenliste As Berechtigung = Berechtigung.Vollzugriff
    Private varBefristeteMietverträge As Berechtigung = Berechtigung.Vollzugriff
    Private varLeerstehungsliste As Berechtigung = Berechtigung.Vollzugriff
    Private varKautionsliste As Berechtigung = Berechtigung.Vollzugriff
    Private varEinzugBankdaten As Berechtigung = Berechtigung.Vollzugriff
    Private varUnterschrListe As Berechtigung = Berechtigung.Vollzugriff
    Private varAdressetiketten As Berechtigung = Berechtigung.Vollzugriff
    Private varStammblätter As Berechtigung = Berechtigung.Vollzugriff
    ''' <summary>
    ''' Closes the report group; varFaBestätigungen is independent of varFaStamm in the Grunddaten
    ''' group.
    ''' </summary>
    Private varFaBestätigungen As Berechtigung = Berechtigung.Vollzugriff
    ' #################### Zusatzanwendungen ###################################'
    Private varSubBestandnehmer As Berechtigung = Berechtigung.Vollzugriff
    Private varBmdExport As Berechtigung = Berechtigung.Vollzugriff
    Private varAdressenSync As Berechtigung = Berechtigung.Vollzugriff
    Private varDokuVerwaltung As Berechtigung = Berechtigung.Vollzugriff
    ''' <summary>
    ''' varTerminVerwaltung and varDokuVerwaltung are separate fields, each holding one enum value.
    ''' </summary>
    Private varTerminVerwaltung As Berechtigung = Berechtigung.Vollzugriff
    ''' <summary>
    ''' varKomprRepairDb is a different setting from varDBReparatur near the top of the region;
    ''' changing one leaves the other unchanged.
    ''' </summary>
    Private varKomprRepairDb As Berechtigung = Berechtigung.Vollzugriff
    Private varEinstellungen As Berechtigung = Berechtigung.Vollzugriff

    ''' <summary>
    ''' These last four fields sit below the Zusatzanwendungen block with no heading of their own
    ''' and follow the same pattern and default as the rest.
    ''' </summary>
    Private varHeizkosten As Berechtigung = Berechtigung.Vollzugriff
    Private varMailversand As Berechtigung = Berechtigung.Vollzugriff
    Private varRatenzahlung As Berechtigung = Berechtigung.Vollzugriff
    ''' <summary>
    ''' The name is used as written; its property NorvarelDiagramme is the final member of the
    ''' class.
    ''' </summary>
    Private varNorvarelDiagramme As Berechtigung = Berechtigung.Vollzugriff

#End Region

    ''' <summary>
    ''' Each property in the class has this shape: the getter returns the backing field and the
    ''' setter overwrites it, with no checks, events or side effects, so a value set is read back
    ''' unchanged.
    ''' </summary>
    Public Property BenutzerStamm() As Berechtigung
        Get
            Return varBenutzerstamm
        End Get
        Set(ByVal value As Berechtigung)
            ' The setter accepts any value typed as Berechtigung, including integers cast to it
            ' that match no member, such as 15; .NET enums do not restrict their underlying
            ' values, so 15 is stored and later returned as is.
            varBenutzerstamm = value
        End Set
    End Property


    ''' <summary>
    ''' FirmenStamm and MandantenStamm follow BenutzerStamm's pattern; the three are independent, so
    ''' granting one grants nothing on the others.
    ''' </summary>
    Public Property FirmenStamm() As Berechtigung
        Get
            Return varFirmenstamm
        End Get
        Set(ByVal value As Berechtigung)
            varFirmenstamm = value
        End Set
    End Property


    Public Property MandantenStamm() As Berechtigung
        Get
            Return varMandantenstamm
        End Get
        Set(ByVal value As Berechtigung)
            varMandantenstamm = value
        End Set
    End Property


    'Löschen von ....
    Public Property ObjLöschen() As Berechtigung
        Get
            ' The getter returns the level itself, not a yes/no answer; a caller must compare it
            ' against a member, e.g. a stored 10 equals Lesezugriff and differs from Vollzugriff.
            Return varObjLöschen
        End Get
        Set(ByVal value As Berechtigung)
            varObjLöschen = value
        End Set
    End Property


    Public Property BeLöschen() As Berechtigung
        Get
            Return varBeLöschen
        End Get
        Set(ByVal value As Berechtigung)
            varBeLöschen = value
        End Set
    End Property


    ''' <summary>
    ''' HeLöschen sits in the deletion block, away from the He properties further down, but is read
    ''' and written like them.
    ''' </summary>
    Public Property HeLöschen() As Berechtigung
        Get
            Return varHeLöschen
        End Get
        Set(ByVal value As Berechtigung)
            varHeLöschen = value
        End Set
    End Property


    ''' <summary>
    ''' SollHabenPrüfung returns its own field only; no other property contributes to its value.
    ''' </summary>
    Public Property SollHabenPrüfung() As Berechtigung
        Get
            Return varSollHabenPrüfung
        End Get
        Set(ByVal value As Berechtigung)
            varSollHabenPrüfung = value
        End Set
    End Property


    ''' <summary>
    ''' DBReperatur reads and writes varDBReparatur; the spelling differs only between property and
    ''' field, and both name the same single value.
    ''' </summary>
    Public Property DBReperatur() As Berechtigung
        Get
            Return varDBReparatur
        End Get
        Set(ByVal value As Berechtigung)
            varDBReparatur = value
        End Set
    End Property


    ''' <summary>
    ''' Backed by varNormdatenträger rather than a field with the Prüfen suffix.
    ''' </summary>
    Public Property NormdatenträgerPrüfen() As Berechtigung
        Get
            Return varNormdatenträger
        End Get
        Set(ByVal value As Berechtigung)
            varNormdatenträger = value
        End Set
    End Property


    ''' <summary>
    ''' ObjAuslagern is independent of ObjLöschen, so denying deletion leaves this setting where it
    ''' was.
    ''' </summary>
    Public Property ObjAuslagern() As Berechtigung
        Get
            Return varObjAuslagern
        End Get
        Set(ByVal value As Berechtigung)
            varObjAuslagern = value
        End Set
    End Property


    ''' <summary>
    ''' Backed by varBuchungenLöschen; the plural field and singular property are the same setting.
    ''' </summary>
    Public Property BuchungLöschen() As Berechtigung
        Get
            Return varBuchungenLöschen
        End Get
        Set(ByVal value As Berechtigung)
            varBuchungenLöschen = value
        End Set
    End Property


    ''' <summary>
    ''' Backed by varBNSätzePrüfen; BnNrPrüfen below is a separate check with its own field.
    ''' </summary>
    Public Property BnSätzePrüfen() As Berechtigung
        Get
            Return varBNSätzePrüfen
        End Get
        Set(ByVal value As Berechtigung)
            varBNSätzePrüfen = value
        End Set
    End Property


    ''' <summary>
    ''' ObjBankkontoBezÄndern has its own field and is not tied to Bankkontenstamm or BeBnStamm;
    ''' each of those is set separately.
    ''' </summary>
    Public Property ObjBankkontoBezÄndern() As Berechtigung
        Get
            Return varObjBankkontoBezÄndern
        End Get
        Set(ByVal value As Berechtigung)
            varObjBankkontoBezÄndern = value
        End Set
    End Property


    ''' <summary>
    ''' VorschrAnalysieren and VorschrDatPrüfen are separate settings with separate fields.
    ''' </summary>
    Public Property VorschrAnalysieren() As Berechtigung
        Get
            Return varVorschrAnalysieren
        End Get
        Set(ByVal value As Berechtigung)
            varVorschrAnalysieren = value
        End Set
    End Property


    Public Property VorschrDatPrüfen() As Berechtigung
        Get
            Return varVorschrDatPrüfen
        End Get
        Set(ByVal value As Berechtigung)
            varVorschrDatPrüfen = value
        End Set
    End Property


    Public Property BnNrPrüfen() As Berechtigung
        Get
            Return varBnNrPrüfen
        End Get
        Set(ByVal value As Berechtigung)
            varBnNrPrüfen = value
        End Set
    End Property


    '############## Grunddaten #################################

    Public Property IBANKonverter() As Berechtigung
        Get
            ' IBANKonverter stands alone under this heading, while its field sits with
            ' Adressstamm, Textestamm and FaStamm in the field region.
            Return varIBANKonverter
        End Get
        Set(ByVal value As Berechtigung)
            varIBANKonverter = value
        End Set
    End Property


    ' ################### Grunddaten ÖNORM und BK-Stammdaten ##################################

    Public Property Adressstamm() As Berechtigung
        Get
            ' Adressstamm through ÖNORMPosStamm share this heading, although the fields above
            ' split them between the Grunddaten and BK/HK headings.
            Return varAdressstamm
        End Get
        Set(ByVal value As Berechtigung)
            varAdressstamm = value
        End Set
    End Property


    Public Property Textestamm() As Berechtigung
        Get
            Return varTextestamm
        End Get
        Set(ByVal value As Berechtigung)
            varTextestamm = value
        End Set
    End Property


    Public Property FaStamm() As Berechtigung
        Get
            Return varFaStamm
        End Get
        Set(ByVal value As Berechtigung)
            varFaStamm = value
        End Set
    End Property


    Public Property Schlüsselstamm() As Berechtigung
        Get
            Return varSchlüsselstamm
        End Get
        Set(ByVal value As Berechtigung)
            varSchlüsselstamm = value
        End Set
    End Property


    Public Property Postenstamm() As Berechtigung
        Get
            Return varPostenstamm
        End Get
        Set(ByVal value As Berechtigung)
            varPostenstamm = value
        End Set
    End Property


    Public Property Postengruppe() As Berechtigung
        Get
            Return varPostengruppe
        End Get
        Set(ByVal value As Berechtigung)
            varPostengruppe = value
        End Set
    End Property


    Public Property BkBlockPosStamm() As Berechtigung
        Get
            Return varBkBlockPosStamm
        End Get
        Set(ByVal value As Berechtigung)
            varBkBlockPosStamm = value
        End Set
    End Property


    ''' <summary>
    ''' ÖNORMPosStamm and ÖNORMAbr further down are separate fields; changing one leaves the other
    ''' untouched.
    ''' </summary>
    Public Property ÖNORMPosStamm() As Berechtigung
        Get
            Return varÖNORMPosStamm
        End Get
        Set(ByVal value As Berechtigung)
            varÖNORMPosStamm = value
        End Set
    End Property

    ' ########## Buchhaltung - Grunddaten #######################################################


    Public Property BuTexteStamm() As Berechtigung
        Get
            ' BuTexteStamm (capital T) is backed by varBuTextestamm and is distinct from
            ' Textestamm above, which has its own field.
            Return varBuTextestamm
        End Get
        Set(ByVal value As Berechtigung)
            varBuTextestamm = value
        End Set
    End Property


    Public Property Darlehenstamm() As Berechtigung
        Get
            Return varDarlehenstamm
        End Get
        Set(ByVal value As Berechtigung)
            varDarlehenstamm = value
        End Set
    End Property


    Public Property ObjBeiblattStamm() As Berechtigung
        Get
            Return varObjBeiblattStamm
        End Get
        Set(ByVal value As Berechtigung)
            varObjBeiblattStamm = value
        End Set
    End Property


    ''' <summary>
    ''' ObjHMZResStamm and HauptMietzinsRes further down have separate fields; the class does not
    ''' relate them.
    ''' </summary>
    Public Property ObjHMZResStamm() As Berechtigung
        Get
            Return varObjHMZResStamm
        End Get
        Set(ByVal value As Berechtigung)
            varObjHMZResStamm = value
        End Set
    End Property


    ''' <summary>
    ''' ObjStamm is independent of the other Obj-prefixed properties such as ObjLöschen,
    ''' ObjAuslagern and ObjListe; denying it does not deny them.
    ''' </summary>
    Public Property ObjStamm() As Berechtigung
        Get
            Return varObjStamm
        End Get
        Set(ByVal value As Berechtigung)
            varObjStamm = value
        End Set
    End Property


    Public Property SachkontenStamm() As Berechtigung
        Get
            Return varSachkontenstamm
        End Get
        Set(ByVal value As Berechtigung)
            varSachkontenstamm = value
        End Set
    End Property


    Public Property ObjDirektbuchen() As Berechtigung
        Get
            Return varObjDirektbuchen
        End Get
        Set(ByVal value As Berechtigung)
            varObjDirektbuchen = value
        End Set
    End Property


    Public Property ObjBuJournalDruck() As Berechtigung
        Get
            Return varObjBuJournalDruck
        End Get
        Set(ByVal value As Berechtigung)
            varObjBuJournalDruck = value
        End Set
    End Property


    ''' <summary>
    ''' SachkontenBewegungen, SachkontenAuszug and SachkontenSaldenListe each hold their own level;
    ''' none is derived from SachkontenStamm.
    ''' </summary>
    Public Property SachkontenBewegungen() As Berechtigung
        Get
            Return varSachkontenBewegungen
        End Get
        Set(ByVal value As Berechtigung)
            varSachkontenBewegungen = value
        End Set
    End Property


    Public Property SachkontenAuszug() As Berechtigung
        Get
            Return varSachkontenAuszug
        End Get
        Set(ByVal value As Berechtigung)
            varSachkontenAuszug = value
        End Set
    End Property


    Public Property SachkontenSaldenListe() As Berechtigung
        Get
            Return varSachkontenSaldenliste
        End Get
        Set(ByVal value As Berechtigung)
            varSachkontenSaldenliste = value
        End Set
    End Property


    Public Property UStVoranmeldung() As Berechtigung
        Get
            Return varUStVoranmeldung
        End Get
        Set(ByVal value As Berechtigung)
            varUStVoranmeldung = value
        End Set
    End Property


    Public Property UStJahreserklärung() As Berechtigung
        Get
            Return varUStJahreserklärung
        End Get
        Set(ByVal value As Berechtigung)
            varUStJahreserklärung = value
        End Set
    End Property


    ''' <summary>
    ''' A level of Lesezugriff (10) here differs from both full and no access; the class leaves it
    ''' to callers to decide what read-only means for this setting.
    ''' </summary>
    Public Property Monatswechsel() As Berechtigung
        Get
            Return varMonatsWechsel
        End Get
        Set(ByVal value As Berechtigung)
            varMonatsWechsel = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing links this to Monatswechsel; the class accepts any combination, such as Vollzugriff
    ''' here and KeinZugriff there.
    ''' </summary>
    Public Property Jahreswechsel() As Berechtigung
        Get
            Return varJahresWechsel
        End Get
        Set(ByVal value As Berechtigung)
            varJahresWechsel = value
        End Set
    End Property


    Public Property Lohnverrechnung() As Berechtigung
        Get
            Return varLohnVerrechnung
        End Get
        Set(ByVal value As Berechtigung)
            varLohnVerrechnung = value
        End Set
    End Property


    Public Property AllgBuSchnittstelle() As Berechtigung
        Get
            Return varAllgBuSchnittstelle
        End Get
        Set(ByVal value As Berechtigung)
            varAllgBuSchnittstelle = value
        End Set
    End Property


    ''' <summary>
    ''' BkAbr has no relation in code to Schlüsselstamm, Postenstamm, Postengruppe or
    ''' BkBlockPosStamm; each is read and set on its own.
    ''' </summary>
    Public Property BkAbr() As Berechtigung
        Get
            Return varBkAbr
        End Get
        Set(ByVal value As Berechtigung)
            varBkAbr = value
        End Set
    End Property


    Public Property ÖNORMAbr() As Berechtigung
        Get
            Return varÖNORMAbr
        End Get
        Set(ByVal value As Berechtigung)
            varÖNORMAbr = value
        End Set
    End Property


    Public Property HauptMietzinsRes() As Berechtigung
        Get
            Return varHauptMietzinsRes
        End Get
        Set(ByVal value As Berechtigung)
            varHauptMietzinsRes = value
        End Set
    End Property


    ''' <summary>
    ''' BilanzSaldenListe (capital L) is backed by varBilanzSaldenliste; BilanzGuV and
    ''' SachkontenSaldenListe are other settings.
    ''' </summary>
    Public Property BilanzSaldenListe() As Berechtigung
        Get
            Return varBilanzSaldenliste
        End Get
        Set(ByVal value As Berechtigung)
            varBilanzSaldenliste = value
        End Set
    End Property


    Public Property BilanzGuV() As Berechtigung
        Get
            Return varBilanzGuV
        End Get
        Set(ByVal value As Berechtigung)
            varBilanzGuV = value
        End Set
    End Property


    Public Property Rechnungswesen() As Berechtigung
        Get
            Return varRechnungswesen
        End Get
        Set(ByVal value As Berechtigung)
            varRechnungswesen = value
        End Set
    End Property


    ' ########## BUCHHALTUNG - BANKKONTEN ############################################

    Public Property BeBnStamm() As Berechtigung
        Get
            ' BeBnStamm starts the bank account section; it is separate from Bankkontenstamm in
            ' the Finanzverwaltung section, and both default to Vollzugriff.
            Return varBeBnStamm
        End Get
        Set(ByVal value As Berechtigung)
            varBeBnStamm = value
        End Set
    End Property


    Public Property BeBnDirektbuchen() As Berechtigung
        Get
            Return varBeBnDirektbuchen
        End Get
        Set(ByVal value As Berechtigung)
            varBeBnDirektbuchen = value
        End Set
    End Property


    ''' <summary>
    ''' BuchungZahlscheine and BuchungEinzüge are separate; EinzügeNormdatenträger and
    ''' EinzugBankdaten are two more independent settings with related names.
    ''' </summary>
    Public Property BuchungZahlscheine() As Berechtigung
        Get
            Return varBuchungZahlscheine
        End Get
        Set(ByVal value As Berechtigung)
            varBuchungZahlscheine = value
        End Set
    End Property


    Public Property BuchungEinzüge() As Berechtigung
        Get
            Return varBuchungEinzüge
        End Get
        Set(ByVal value As Berechtigung)
            varBuchungEinzüge = value
        End Set
    End Property


    ''' <summary>
    ''' Backed by varBeBnBuJournalDruck, not a field of the same name.
    ''' </summary>
    Public Property BeBnJournalDruck() As Berechtigung
        Get
            Return varBeBnBuJournalDruck
        End Get
        Set(ByVal value As Berechtigung)
            varBeBnBuJournalDruck = value
        End Set
    End Property


    Public Property BnKontobewegungen() As Berechtigung
        Get
            Return varBnKontobewegungen
        End Get
        Set(ByVal value As Berechtigung)
            varBnKontobewegungen = value
        End Set
    End Property


    Public Property BnInternetExport() As Berechtigung
        Get
            Return varBnInternetExport
        End Get
        Set(ByVal value As Berechtigung)
            varBnInternetExport = value
        End Set
    End Property


    Public Property BnKontoAuszüge() As Berechtigung
        Get
            Return varBnKontoAuszüge
        End Get
        Set(ByVal value As Berechtigung)
            varBnKontoAuszüge = value
        End Set
    End Property


    Public Property EinzügeNormdatenträger() As Berechtigung
        Get
            Return varEinzügeNormdatenträger
        End Get
        Set(ByVal value As Berechtigung)
            varEinzügeNormdatenträger = value
        End Set
    End Property


    '# Umbuchungen siehe Sachkontenstamm
    Public Property GuRListe() As Berechtigung
        Get
            ' Backed by varGuRListe only; the note above points to SachkontenStamm, which this
            ' property does not read or change.
            Return varGuRListe
        End Get
        Set(ByVal value As Berechtigung)
            varGuRListe = value
        End Set
    End Property


    ''' <summary>
    ''' Mahndruck returns its stored level; no other property in the bank account section affects
    ''' it.
    ''' </summary>
    Public Property Mahndruck() As Berechtigung
        Get
            Return varMahndruck
        End Get
        Set(ByVal value As Berechtigung)
            varMahndruck = value
        End Set
    End Property


    ' ###################### Indexverwaltung #############################################

    Public Property IndexStamm() As Berechtigung
        Get
            ' IndexStamm and Wertsicherung form the Indexverwaltung group; the getter returns the
            ' stored level without consulting the other.
            Return varIndexStamm
        End Get
        Set(ByVal value As Berechtigung)
            varIndexStamm = value
        End Set
    End Property


    Public Property Wertsicherung() As Berechtigung
        Get
            Return varWertsicherung
        End Get
        Set(ByVal value As Berechtigung)
            varWertsicherung = value
        End Set
    End Property


    ' ###################### He-Heizkostenverrechnung ######################################

    Public Property HeKontenstamm() As Berechtigung
        Get
            ' The He properties here are independent of HeLöschen near the top and of Heizkosten
            ' at the end, each of which has its own field.
            Return varHeKontenstamm
        End Get
        Set(ByVal value As Berechtigung)
            varHeKontenstamm = value
        End Set
    End Property


    Public Property HeDirektbuchen() As Berechtigung
        Get
            Return varHeDirektbuchen
        End Get
        Set(ByVal value As Berechtigung)
            varHeDirektbuchen = value
        End Set
    End Property

    Public Property HeKontoauszug() As Berechtigung
        Get
            Return varHeKontoauszug
        End Get
        Set(ByVal value As Berechtigung)
            varHeKontoauszug = value
        End Set
    End Property

    Public Property HeKontobewegung() As Berechtigung
        Get
            Return varHeKontobewegung
        End Get
        Set(ByVal value As Berechtigung)
            varHeKontobewegung = value
        End Set
    End Property

    Public Property Honorarrechnung() As Berechtigung
        Get
            ' Backed by varHonorarrechnungen; singular property, plural field, one value.
            Return varHonorarrechnungen
        End Get
        Set(ByVal value As Berechtigung)
            varHonorarrechnungen = value
        End Set
    End Property


    Public Property HeAbr() As Berechtigung
        Get
            Return varHeAbr
        End Get
        Set(ByVal value As Berechtigung)
            varHeAbr = value
        End Set
    End Property

    Public Property HeBeiblatt() As Berechtigung
        Get
            Return varHeBeiblatt
        End Get
        Set(ByVal value As Berechtigung)
            varHeBeiblatt = value
        End Set
    End Property

    ' ########## Kred/Deb-Darlehensverw #############################

    Public Property Kreditorenstamm() As Berechtigung
        Get
            ' Kreditorenstamm and the four Kred properties after it mirror the Deb properties
            ' below; the two sides never share a field.
            Return varKreditorenstamm
        End Get
        Set(ByVal value As Berechtigung)
            varKreditorenstamm = value
        End Set
    End Property

    Public Property KredDirektbuchen() As Berechtigung
        Get
            Return varKredDirektbuchen
        End Get
        Set(ByVal value As Berechtigung)
            varKredDirektbuchen = value
        End Set
    End Property

    Public Property KredKontobewegungen() As Berechtigung
        Get
            Return varKredKontobewegungen
        End Get
        Set(ByVal value As Berechtigung)
            varKredKontobewegungen = value
        End Set
    End Property

    Public Property KredKontoauszug() As Berechtigung
        Get
            Return varKredKontoauszug
        End Get
        Set(ByVal value As Berechtigung)
            varKredKontoauszug = value
        End Set
    End Property

    Public Property KredSaldenlisten() As Berechtigung
        Get
            Return varKredSaldenlisten
        End Get
        Set(ByVal value As Berechtigung)
            varKredSaldenlisten = value
        End Set
    End Property

    ' ############## untergeordnet Debitoren ################################################
    Public Property Debitorenstamm() As Berechtigung
        Get
            ' Debitorenstamm and its four Deb properties are the counterparts of the Kred
            ' properties above; setting the Kred side changes none of these.
            Return varDebitorenstamm
        End Get
        Set(ByVal value As Berechtigung)
            varDebitorenstamm = value
        End Set
    End Property

    Public Property DebDirektbuchen() As Berechtigung
        Get
            Return varDebDirektbuchen
        End Get
        Set(ByVal value As Berechtigung)
            varDebDirektbuchen = value
        End Set
    End Property

    Public Property DebKontobewegungen() As Berechtigung
        Get
            Return varDebKontobewegungen
        End Get
        Set(ByVal value As Berechtigung)
            varDebKontobewegungen = value
        End Set
    End Property

    Public Property DebKontoauszug() As Berechtigung
        Get
            Return varDebKontoauszug
        End Get
        Set(ByVal value As Berechtigung)
            varDebKontoauszug = value
        End Set
    End Property

    Public Property DebSaldenlisten() As Berechtigung
        Get
            Return varDebSaldenlisten
        End Get
        Set(ByVal value As Berechtigung)
            varDebSaldenlisten = value
        End Set
    End Property

    ' ########## finanzverwaltung  ##################################################

    Public Property BLZStamm() As Berechtigung
        Get
            Return varBLZStamm
        End Get
        Set(ByVal value As Berechtigung)
            varBLZStamm = value
        End Set
    End Property


    ''' <summary>
    ''' Bankkontenstamm is distinct from BeBnStamm and BLZStamm; the three keep separate fields.
    ''' </summary>
    Public Property Bankkontenstamm() As Berechtigung
        Get
            Return varBankkontenstamm
        End Get
        Set(ByVal value As Berechtigung)
            varBankkontenstamm = value
        End Set
    End Property


    Public Property ÜberwErfassen() As Berechtigung
        Get
            Return varÜberwErfassen
        End Get
        Set(ByVal value As Berechtigung)
            varÜberwErfassen = value
        End Set
    End Property


    Public Property ÜberwBildanzeige() As Berechtigung
        Get
            Return varÜberwBildanzeige
        End Get
        Set(ByVal value As Berechtigung)
            varÜberwBildanzeige = value
        End Set
    End Property


    Public Property ÜberwListendruck() As Berechtigung
        Get
            Return varÜberwListendruck
        End Get
        Set(ByVal value As Berechtigung)
            varÜberwListendruck = value
        End Set
    End Property


    ''' <summary>
    ''' ÜberwAusgabeNorm is unrelated in code to NormdatenträgerPrüfen and EinzügeNormdatenträger,
    ''' despite similar names.
    ''' </summary>
    Public Property ÜberwAusgabeNorm() As Berechtigung
        Get
            Return varÜberwAusgabeNorm
        End Get
        Set(ByVal value As Berechtigung)
            varÜberwAusgabeNorm = value
        End Set
    End Property

    ''' <summary>
    ''' ÜberwReaktivieren is independent of ÜberwErfassen and ÜberwBuchen; an instance can hold
    ''' Vollzugriff here while the others are set to KeinZugriff.
    ''' </summary>
    Public Property ÜberwReaktivieren() As Berechtigung
        Get
            Return varÜberwReaktivieren
        End Get
        Set(ByVal value As Berechtigung)
            ' Assigning Berechtigung.Intern (99) is accepted here like any other value; no setter
            ' in this class treats Intern differently from the three regular levels.
            varÜberwReaktivieren = value
        End Set
    End Property


    Public Property ÜberwBuchen() As Berechtigung
        Get
            Return varÜberwBuchen
        End Get
        Set(ByVal value As Berechtigung)
            varÜberwBuchen = value
        End Set
    End Property


    ''' <summary>
    ''' BelegDrucken sits among the Überw properties but has its own field and is set on its own.
    ''' </summary>
    Public Property BelegDrucken() As Berechtigung
        Get
            Return varBelegDrucken
        End Get
        Set(ByVal value As Berechtigung)
            varBelegDrucken = value
        End Set
    End Property


    ''' <summary>
    ''' The Vorratsüberw properties do not fall back to the matching Überw values; each returns its
    ''' own stored level.
    ''' </summary>
    Public Property VorratsüberwErfassen() As Berechtigung
        Get
            Return varVorratsüberwErfassen
        End Get
        Set(ByVal value As Berechtigung)
            varVorratsüberwErfassen = value
        End Set
    End Property


    Public Property VorratsüberwBildanzeige() As Berechtigung
        Get
            Return varVorratsüberwBildanzeige
        End Get
        Set(ByVal value As Berechtigung)
            varVorratsüberwBildanzeige = value
        End Set
    End Property


    Public Property VorratsüberwAbrufen() As Berechtigung
        Get
            Return varVorratsüberwAbrufen
        End Get
        Set(ByVal value As Berechtigung)
            varVorratsüberwAbrufen = value
        End Set
    End Property


    ' ########## berichte /Listen - Etiketten ################################################

    Public Property ObjListe() As Berechtigung
        Get
            ' ObjListe is a report setting separate from ObjStamm; granting the list leaves
            ' ObjStamm as it is.
            Return varObjListe
        End Get
        Set(ByVal value As Berechtigung)
            varObjListe = value
        End Set
    End Property


    ''' <summary>
    ''' ZinsListe (capital L) is backed by varZinsliste.
    ''' </summary>
    Public Property ZinsListe() As Berechtigung
        Get
            Return varZinsliste
        End Get
        Set(ByVal value As Berechtigung)
            varZinsliste = value
        End Set
    End Property


    Public Property Verständigung() As Berechtigung
        Get
            Return varVerständigung
        End Get
        Set(ByVal value As Berechtigung)
            varVerständigung = value
        End Set
    End Property


    Public Property Zahlschein() As Berechtigung
        Get
            Return varZahlschein
        End Get
        Set(ByVal value As Berechtigung)
            varZahlschein = value
        End Set
    End Property


    Public Property BeIndexdatenliste() As Berechtigung
        Get
            Return varBeIndexdatenliste
        End Get
        Set(ByVal value As Berechtigung)
            varBeIndexdatenliste = value
        End Set
    End Property


    Public Property BefristeteMietverträge() As Berechtigung
        Get
            Return varBefristeteMietverträge
        End Get
        Set(ByVal value As Berechtigung)
            varBefristeteMietverträge = value
        End Set
    End Property


    Public Property Leerstehungsliste() As Berechtigung
        Get
            Return varLeerstehungsliste
        End Get
        Set(ByVal value As Berechtigung)
            varLeerstehungsliste = value
        End Set
    End Property


    Public Property Kautionsliste() As Berechtigung
        Get
            Return varKautionsliste
        End Get
        Set(ByVal value As Berechtigung)
            varKautionsliste = value
        End Set
    End Property


    Public Property EinzugBankdaten() As Berechtigung
        Get
            Return varEinzugBankdaten
        End Get
        Set(ByVal value As Berechtigung)
            varEinzugBankdaten = value
        End Set
    End Property


    Public Property UnterschrListe() As Berechtigung
        Get
            Return varUnterschrListe
        End Get
        Set(ByVal value As Berechtigung)
            varUnterschrListe = value
        End Set
    End Property


    Public Property Adressetiketten() As Berechtigung
        Get
            Return varAdressetiketten
        End Get
        Set(ByVal value As Berechtigung)
            varAdressetiketten = value
        End Set
    End Property


    ''' <summary>
    ''' Stammblätter has no connection in code to any of the Stamm properties; it is one more
    ''' independent level.
    ''' </summary>
    Public Property Stammblätter() As Berechtigung
        Get
            Return varStammblätter
        End Get
        Set(ByVal value As Berechtigung)
            varStammblätter = value
        End Set
    End Property


    Public Property FaBestätigungen() As Berechtigung
        Get
            Return varFaBestätigungen
        End Get
        Set(ByVal value As Berechtigung)
            varFaBestätigungen = value
        End Set
    End Property


    ' ##################### Zusatzanwendungen ################################################

    Public Property SubBestandnehmer() As Berechtigung
        Get
            ' The Zusatzanwendungen properties and the four after them at the end follow the same
            ' get/set pattern as every property above.
            Return varSubBestandnehmer
        End Get
        Set(ByVal value As Berechtigung)
            varSubBestandnehmer = value
        End Set
    End Property


    ''' <summary>
    ''' BmdExport is independent of BnInternetExport in the bank account section.
    ''' </summary>
    Public Property BmdExport() As Berechtigung
        Get
            Return varBmdExport
        End Get
        Set(ByVal value As Berechtigung)
            varBmdExport = value
        End Set
    End Property


    ''' <summary>
    ''' AdressenSync is separate from Adressstamm and Adressetiketten; each keeps its own level.
    ''' </summary>
    Public Property AdressenSync() As Berechtigung
        Get
            Return varAdressenSync
        End Get
        Set(ByVal value As Berechtigung)
            varAdressenSync = value
        End Set
    End Property


    Public Property DokuVerwaltung() As Berechtigung
        Get
            Return varDokuVerwaltung
        End Get
        Set(ByVal value As Berechtigung)
            varDokuVerwaltung = value
        End Set
    End Property


    Public Property TerminVerwaltung() As Berechtigung
        Get
            Return varTerminVerwaltung
        End Get
        Set(ByVal value As Berechtigung)
            varTerminVerwaltung = value
        End Set
    End Property


    Public Property KomprRepairDb() As Berechtigung
        Get
            ' KomprRepairDb and DBReperatur are two different settings with two fields.
            Return varKomprRepairDb
        End Get
        Set(ByVal value As Berechtigung)
            varKomprRepairDb = value
        End Set
    End Property


    ''' <summary>
    ''' Einstellungen is an ordinary level like the rest; the class gives it no priority over the
    ''' other properties.
    ''' </summary>
    Public Property Einstellungen() As Berechtigung
        Get
            Return varEinstellungen
        End Get
        Set(ByVal value As Berechtigung)
            varEinstellungen = value
        End Set
    End Property


    Public Property Heizkosten() As Berechtigung
        Get
            ' Heizkosten is its own setting and is not derived from the He group or HeLöschen.
            Return varHeizkosten
        End Get
        Set(ByVal value As Berechtigung)
            varHeizkosten = value
        End Set
    End Property


    Public Property Mailversand() As Berechtigung
        Get
            Return varMailversand
        End Get
        Set(ByVal value As Berechtigung)
            varMailversand = value
        End Set
    End Property


    Public Property Ratenzahlung() As Berechtigung
        Get
            Return varRatenzahlung
        End Get
        Set(ByVal value As Berechtigung)
            varRatenzahlung = value
        End Set
    End Property


    Public Property NorvarelDiagramme() As Berechtigung
        Get
            ' Returns varNorvarelDiagramme; the name is used as it stands.
            Return varNorvarelDiagramme
        End Get
        Set(ByVal value As Berechtigung)
            ' Last setter of the class; like the others it overwrites the field without returning
            ' or signaling anything, so the previous level is lost.
            varNorvarelDiagramme = value
        End Set
    End Property

End Class
