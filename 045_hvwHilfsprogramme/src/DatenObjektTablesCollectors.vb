''' <summary>
''' Builds, for one data object, a dictionary that maps each related table name to a filter string
''' obtained from that object. Each collector fills TablesAndFilters inside its constructor, calling
''' one small method per table; each of these asks the object's SetFilter for a filter using a
''' column prefix. The unit collector also creates a tenant collector and a sub-tenant collector
''' with the same object and unit numbers and number 0. It merges their dictionaries into its own
''' with Union and ToDictionary.
''' </summary>
Public Class BestandseinheitsTablesCollector
    Private _bestandseinheit As Bestandseinheit
    ''' <summary>
    ''' Complete once the constructor returns. The methods below write the implicit backing field
    ''' _tablesAndFilters because the property itself is read-only.
    ''' </summary>
    Public ReadOnly Property TablesAndFilters As Dictionary(Of String, String)
    Public Sub New(bestandseinheit As Bestandseinheit)
        _bestandseinheit = bestandseinheit
        GetTablesAndFilters()
    End Sub
    Private Sub GetTablesAndFilters()
        ' A new dictionary for each collector. The Add calls that follow throw ArgumentException
        ' if a table name is added twice.
        _tablesAndFilters = New Dictionary(Of String, String)
        SetTablesAndFilters()
    End Sub
    ''' <summary>
    ''' The call order is the order in which entries are inserted. The unit's own table
    ''' BestandseinheitsDaten comes after its dependent tables, and the nested tenant and sub-tenant
    ''' dictionaries are merged in last.
    ''' </summary>
    Private Sub SetTablesAndFilters()
        Ausstattung()
        Schluessel()
        FreieVerwendung()
        BkBlockSalden()
        AbrechnungsSalden()
        Wertsicherungsdaten()
        WertsicherungsBriefe1()
        WertsicherungsBriefe2()
        Vorschreibungen()
        BestandseinheitsDaten()
        AddBestandnehmer()
        AddSubBestandnehmer()
    End Sub
    Private Sub AddSubBestandnehmer()
        ' SubBnNr 0 makes the nested collector include SubVorschreibungen, which it adds only for
        ' number 0.
        Dim subBnTablesCollector = New SubBestandnehmerTablesCollector(New SubBestandnehmer(_bestandseinheit.ObjNr, _bestandseinheit.BeNr, 0))
        Dim subBnTablesAndFilters = subBnTablesCollector.TablesAndFilters
        ' Union drops pairs that are equal in both key and value, and ToDictionary would throw on
        ' a table name carried with two different filters. None of the sub-tenant table names
        ' occurs among this collector's names, so every entry is kept.
        _tablesAndFilters = _tablesAndFilters.Union(subBnTablesAndFilters).ToDictionary(Function(p) p.Key, Function(p) p.Value)
    End Sub
    Private Sub AddBestandnehmer()
        ' Built with tenant number 0, like the sub-tenant collector. Whatever filter results from
        ' that number comes from Bestandnehmer.SetFilter.
        Dim bnTablesCollector = New BestandnehmerTablesCollector(New Bestandnehmer(_bestandseinheit.ObjNr, _bestandseinheit.BeNr, 0))
        Dim bnTablesAndFilters = bnTablesCollector.TablesAndFilters
        ' Same merge as for sub-tenants; the tenant table names do not collide with the unit ones,
        ' so ToDictionary keeps all of them.
        _tablesAndFilters = _tablesAndFilters.Union(bnTablesAndFilters).ToDictionary(Function(p) p.Key, Function(p) p.Value)
    End Sub
    Private Sub BestandseinheitsDaten()
        ' Prefix "Be" matches this table's columns BeObjNr and BeBeNr, which the delete form
        ' queries for the same unit.
        _tablesAndFilters.Add("BestandseinheitsDaten", _bestandseinheit.SetFilter("Be"))
    End Sub
    Private Sub Ausstattung()
        _tablesAndFilters.Add("BeAusstattung", _bestandseinheit.SetFilter(""))
    End Sub
    Private Sub Wertsicherungsdaten()
        _tablesAndFilters.Add("BeWertsDaten", _bestandseinheit.SetFilter("BeWs"))
    End Sub
    Private Sub Vorschreibungen()
        _tablesAndFilters.Add("Vorschreibungen", _bestandseinheit.SetFilter("VoPo"))
    End Sub
    Private Sub WertsicherungsBriefe2()
        _tablesAndFilters.Add("BeWertsBriefe2", _bestandseinheit.SetFilter("Iv2"))
    End Sub
    Private Sub WertsicherungsBriefe1()
        _tablesAndFilters.Add("BeWertsBriefe1", _bestandseinheit.SetFilter("Iv"))
    End Sub
    Private Sub AbrechnungsSalden()
        _tablesAndFilters.Add("BeAbrSalden", _bestandseinheit.SetFilter("As"))
    End Sub
    Private Sub BkBlockSalden()
        _tablesAndFilters.Add("BeBkBlockSalden", _bestandseinheit.SetFilter("Bks"))
    End Sub
    Private Sub FreieVerwendung()
        _tablesAndFilters.Add("BeFreieVerwendung", _bestandseinheit.SetFilter("Fr"))
    End Sub
    Private Sub Schluessel()
        _tablesAndFilters.Add("BeSchlDaten", _bestandseinheit.SetFilter("BeSchl"))
    End Sub
End Class
''' <summary>
''' Same pattern for one Bestandnehmer, with no nested collectors.
''' </summary>
Public Class BestandnehmerTablesCollector
    Private _bestandnehmer As Bestandnehmer
    Public ReadOnly Property TablesAndFilters As Dictionary(Of String, String)
    Public Sub New(bestandnehmer As Bestandnehmer)
        _bestandnehmer = bestandnehmer
        GetTablesAndFilters()
    End Sub
    Private Sub GetTablesAndFilters()
        _tablesAndFilters = New Dictionary(Of String, String)
        SetTablesAndFilters()
    End Sub
    ''' <summary>
    ''' BestandnehmerDaten, the tenant's own table, is added after the six tables listed before it.
    ''' </summary>
    Private Sub SetTablesAndFilters()
        Bankdaten()
        Buchungen()
        Salden()
        Versandadressen()
        Rechnungsnummern()
        Termine()
        BestandnehmerDaten()
    End Sub
    Private Sub Bankdaten()
        _tablesAndFilters.Add("BnBankverbind", _bestandnehmer.SetFilter("Ez"))
    End Sub
    Private Sub BestandnehmerDaten()
        _tablesAndFilters.Add("BestandnehmerDaten", _bestandnehmer.SetFilter("Bn"))
    End Sub
    Private Sub Salden()
        _tablesAndFilters.Add("BestandnehmerSalden", _bestandnehmer.SetFilter("Bs"))
    End Sub
    Private Sub Buchungen()
        _tablesAndFilters.Add("BestandnehmerBuchungen", _bestandnehmer.SetFilter("Bb"))
    End Sub
    Private Sub Termine()
        _tablesAndFilters.Add("Termine", _bestandnehmer.SetFilter("TE"))
    End Sub
    Private Sub Rechnungsnummern()
        _tablesAndFilters.Add("Rechnungsnummern", _bestandnehmer.SetFilter("RE"))
    End Sub
    Private Sub Versandadressen()
        _tablesAndFilters.Add("Versandadressen", _bestandnehmer.SetFilter("Versand"))
    End Sub
End Class
''' <summary>
''' Same pattern for one Hauseigentuemer; the owner's own table HauseigentümerDaten is added last.
''' </summary>
Public Class HauseigentuemerTablesCollector
    Private _hauseigentuemer As Hauseigentuemer
    Public ReadOnly Property TablesAndFilters As Dictionary(Of String, String)
    Public Sub New(hauseigentuemer As Hauseigentuemer)
        _hauseigentuemer = hauseigentuemer
        GetTablesAndFilters()
    End Sub
    Private Sub GetTablesAndFilters()
        _tablesAndFilters = New Dictionary(Of String, String)
        SetTablesAndFilters()
    End Sub
    Private Sub SetTablesAndFilters()
        BeiblattDaten()
        Buchungen()
        Salden()
        HauseigentuemerDaten()
    End Sub
    Private Sub Salden()
        _tablesAndFilters.Add("HeSalden", _hauseigentuemer.SetFilter("Hs"))
    End Sub
    Private Sub HauseigentuemerDaten()
        _tablesAndFilters.Add("HauseigentümerDaten", _hauseigentuemer.SetFilter("He"))
    End Sub
    Private Sub Buchungen()
        _tablesAndFilters.Add("HeBuchungen", _hauseigentuemer.SetFilter("Hb"))
    End Sub
    Private Sub BeiblattDaten()
        _tablesAndFilters.Add("HeBeiblJahresDaten", _hauseigentuemer.SetFilter("HeBeibl"))
    End Sub

End Class
''' <summary>
''' Same pattern for a SubBestandnehmer. Its number, exposed as SubBnNummer, decides whether
''' SubVorschreibungen is included.
''' </summary>
Public Class SubBestandnehmerTablesCollector
    Private _subBestandnehmer As SubBestandnehmer
    Public ReadOnly Property TablesAndFilters As Dictionary(Of String, String)
    Public ReadOnly Property SubBnNummer As Integer
        Get
            Return _subBestandnehmer.SubBnNr
        End Get
    End Property
    Public Sub New(subBestandnehmer As SubBestandnehmer)
        Me._subBestandnehmer = subBestandnehmer
        GetTablesAndFilters()
    End Sub
    Private Sub GetTablesAndFilters()
        _tablesAndFilters = New Dictionary(Of String, String)
        SetTablesAndFilters()
    End Sub
    ''' <summary>
    ''' Mirrors the tenant and unit tables with Sub-prefixed table names and filter prefixes; for
    ''' example, Bankdaten uses SubEz where the tenant collector uses Ez.
    ''' </summary>
    Private Sub SetTablesAndFilters()
        Bankdaten()
        Buchungen()
        Salden()
        Wertsicherungsdaten()
        WertsicherungsBriefe1()
        WertsicherungsBriefe2()
        Vorschreibungen()
        ' The sub-tenant's own table comes last, after the tables that depend on it.
        BestandnehmerDaten()
    End Sub
    Private Sub Bankdaten()
        _tablesAndFilters.Add("SubBnBankverbind", _subBestandnehmer.SetFilter("SubEz"))
    End Sub
    Private Sub BestandnehmerDaten()
        _tablesAndFilters.Add("SubBestandnehmerDaten", _subBestandnehmer.SetFilter("SubBn"))
    End Sub
    Private Sub Salden()
        _tablesAndFilters.Add("SubBestandnehmerSalden", _subBestandnehmer.SetFilter("SubBs"))
    End Sub
    Private Sub Buchungen()
        _tablesAndFilters.Add("SubBestandnehmerBuchungen", _subBestandnehmer.SetFilter("SubBb"))
    End Sub
    Private Sub Wertsicherungsdaten()
        _tablesAndFilters.Add("SubBeWertsDaten", _subBestandnehmer.SetFilter("SubBeWs"))
    End Sub
    Private Sub Vorschreibungen()
        ' SubVorschreibungen are kept per unit (update 58 drops SubVoPoSubBnNr): they go with the unit (SubBnNr 0), not with one sub-tenant.
        If _subBestandnehmer.SubBnNr = 0 Then _tablesAndFilters.Add("SubVorschreibungen", _subBestandnehmer.SetFilter("SubVoPo"))
    End Sub
    Private Sub WertsicherungsBriefe2()
        _tablesAndFilters.Add("SubBeWertsBriefe2", _subBestandnehmer.SetFilter("SubIv2"))
    End Sub
    Private Sub WertsicherungsBriefe1()
        _tablesAndFilters.Add("SubBeWertsBriefe1", _subBestandnehmer.SetFilter("SubIv"))
    End Sub
End Class
