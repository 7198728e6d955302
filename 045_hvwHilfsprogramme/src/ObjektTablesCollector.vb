''' <summary>
''' Collects, for one Objekt, the table names and filter strings covering its data. It first adds
''' its own tables, then merges in the dictionaries of a unit collector built with unit number 0 and
''' an owner collector built with owner number 0. Everything is done in the constructor. ObjDaten is
''' the only table whose filter is written here; all the others come from the object's SetFilter
''' with a column prefix.
''' </summary>
Public Class ObjektTablesCollector
    Private _objekt As Objekt
    Public ReadOnly Property TablesAndFilters As Dictionary(Of String, String)
    Public Sub New(objekt As Objekt)
        Me._objekt = objekt
        GetTablesAndFilters()
    End Sub
    Private Sub GetTablesAndFilters()
        _tablesAndFilters = New Dictionary(Of String, String)
        SetTablesAndFilters()
    End Sub
    Private Sub SetTablesAndFilters()
        Schluessel()
        Buchungen()
        Salden()
        Darlehen()
        HeNachDrucke()
        HmzResJahressummen()
        Posten()
        BkBlockTexte()
        KontenZuordnungen()
        BeiblattJahressummen()
        KreditorenBuchungen()
        KreditorenSalden()
        ObjektDaten()
        Honorare()
        AddBestandseinheiten()
        AddHauseigentuemer()
    End Sub
    Private Sub AddBestandseinheiten()
        ' The nested unit collector in turn pulls in the tenant and sub-tenant dictionaries, so
        ' the merged result covers those tables too. Their sub-tenant number is 0, so
        ' SubVorschreibungen is among them.
        Dim beTablesCollector = New BestandseinheitsTablesCollector(New Bestandseinheit(_objekt.ObjNr, 0))
        Dim beTablesAndFilters = beTablesCollector.TablesAndFilters
        ' No key from the unit or owner dictionaries equals an object table name, so ToDictionary
        ' meets no duplicate and keeps every entry.
        _tablesAndFilters = _tablesAndFilters.Union(beTablesAndFilters).ToDictionary(Function(p) p.Key, Function(p) p.Value)
    End Sub
    Private Sub AddHauseigentuemer()
        Dim heTablesCollector = New HauseigentuemerTablesCollector(New Hauseigentuemer(_objekt.ObjNr, 0))
        Dim heTablesAndFilters = heTablesCollector.TablesAndFilters
        _tablesAndFilters = _tablesAndFilters.Union(heTablesAndFilters).ToDictionary(Function(p) p.Key, Function(p) p.Value)
    End Sub
    Private Sub Honorare()
        _tablesAndFilters.Add("HeHonorare", _objekt.SetFilter("HEH"))
    End Sub
    Private Sub ObjektDaten()
        ' Written directly instead of through SetFilter; for example ObjNr 12 gives "WHERE
        ' ObjNummer = 12".
        _tablesAndFilters.Add("ObjDaten", "WHERE ObjNummer = " & _objekt.ObjNr)
    End Sub
    Private Sub KreditorenSalden()
        _tablesAndFilters.Add("KreditorenSalden", _objekt.SetFilter("Ks"))
    End Sub
    Private Sub KreditorenBuchungen()
        _tablesAndFilters.Add("KreditorenBuchungen", _objekt.SetFilter("Kb"))
    End Sub
    Private Sub BeiblattJahressummen()
        _tablesAndFilters.Add("ObjBeiblJahresSummen", _objekt.SetFilter("Beibl"))
    End Sub
    Private Sub KontenZuordnungen()
        _tablesAndFilters.Add("ObjKontenZuord", _objekt.SetFilter("Ok"))
    End Sub
    Private Sub BkBlockTexte()
        _tablesAndFilters.Add("ObjBkBlockTexte", _objekt.SetFilter("Ot"))
    End Sub
    Private Sub Posten()
        _tablesAndFilters.Add("ObjEntgPoDaten", _objekt.SetFilter("ObjPo"))
    End Sub
    Private Sub HmzResJahressummen()
        _tablesAndFilters.Add("ObjHmzResJahressummen", _objekt.SetFilter("Hmz"))
    End Sub
    Private Sub HeNachDrucke()
        _tablesAndFilters.Add("HeNachdrucke", _objekt.SetFilter("HeNa"))
    End Sub
    Private Sub Darlehen()
        _tablesAndFilters.Add("Darlehen", _objekt.SetFilter("Da"))
    End Sub
    Private Sub Salden()
        _tablesAndFilters.Add("ObjKanzleiSalden", _objekt.SetFilter("Ss"))
    End Sub
    Private Sub Buchungen()
        ' The key carries the booking year: BuchungsJahr N gives ObjKanzleiBuchungenN. Only that
        ' one year's booking table is listed in this dictionary.
        _tablesAndFilters.Add("ObjKanzleiBuchungen" & _objekt.BuchungsJahr.ToString, _objekt.SetFilter("Bu"))
    End Sub
    Private Sub Schluessel()
        _tablesAndFilters.Add("ObjSchlDaten", _objekt.SetFilter("ObjSchl"))
    End Sub
End Class
