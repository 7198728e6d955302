' Lists every public property of the hvwZwInfo object in a grid, one row per property, with a
' derived active flag and the value as text. init swaps in the object to show and has to run
' before the form loads, since the Load handler reads the Info field once. Load first builds the
' five grid columns, then a five-column DataTable whose columns are matched to the grid columns by
' position, then fills the table by reflection and binds it.
Imports System.Reflection

Public Class frmLizenzTest

    ''' <summary>
    ''' Backs the grid; its columns are created with names only, so each holds strings, including
    ''' the active flag.
    ''' </summary>
    Dim LizData As New DataTable
    Dim Info As New hvwZwInfo.hvwZwInfo

    ''' <summary>
    ''' Replaces the default instance created with the field; rows are built from whatever object is
    ''' set here when Load runs.
    ''' </summary>
    Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Private Sub frmLizenzTest_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim LizCount = 1
        'Erstellt die Liz-Tabelle und Spalten
        CreateGrid()
        CreateDataTable()
        'Holen der Daten der Info-Klasse
        Dim IntValue As Integer = 0
        Dim DateValue As Date = CDate("30.12.1899")
        Dim Stringvalue As String = ""
        Dim Boolvalue As Boolean = False
        ' Declared once outside the loop, so a row's flag is whatever this or an earlier property
        ' last set; only the Boolean case can set it back to False.
        Dim Status As Boolean = False
        Dim props As PropertyInfo() = Info.GetType().GetProperties()
        For Each Item In props
            Select Case Item.PropertyType.ToString
                Case "System.Int32", "System.Decimal", "System.Double"
                    ' Decimal and Double values are turned into an Integer here, so 3.7 is listed
                    ' as 4; any value above zero marks the row active.
                    IntValue = Item.GetValue(Info)
                    If IntValue > 0 Then
                        Status = True
                    End If
                    Stringvalue = IntValue.ToString
                Case "System.String" : Stringvalue = Item.GetValue(Info)
                Case "System.DateTime"
                    DateValue = Item.GetValue(Info)
                    ' Active when the date is today or later, or equals the date parsed above with
                    ' the current culture, which is also the starting value of DateValue.
                    If DateValue >= Now Or DateValue = CDate("30.12.1899") Then
                        Status = True
                    End If
                    Stringvalue = DateValue.ToShortDateString
                Case "System.Boolean"
                    Boolvalue = Item.GetValue(Info)
                    Status = Boolvalue
                    Stringvalue = Boolvalue.ToString
                ' Other property types still get a row, with the type name as text.
                Case Else : Stringvalue = "UNBKEANNTER DATEITYP: " & Item.PropertyType.ToString
            End Select
            'Erstellt die DataTable und füllt diese
            Dim LizRow As DataRow = LizData.NewRow
            LizRow.Item(0) = LizCount 'ID
            LizRow.Item(1) = Item.Name 'Bezeichnung 
            LizRow.Item(2) = Status ' Status (aktiv)
            LizRow.Item(3) = Stringvalue 'Anzahl 
            LizRow.Item(4) = "Hier eine Beschreibung einfügen" 'Beschreibung
            LizData.Rows.Add(LizRow)
            'Listenwert für Zählfeld 
            LizCount += 1
        Next
        'Datentabelle zuweisen
        dgLizenzView.DataSource = LizData
    End Sub

    Private Sub CreateGrid()
        'Erstellt die Spalte für die ID
        Dim colLizID As New DataGridViewTextBoxColumn()
        colLizID.HeaderText = "ID"
        colLizID.Name = "colLizID"
        colLizID.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        colLizID.ReadOnly = True
        dgLizenzView.Columns.Add(colLizID)
        colLizID.DisplayIndex = 0
        'Erstellt die Spalte für die Lizenzbezeichnung
        Dim colLizBez As New DataGridViewTextBoxColumn()
        colLizBez.HeaderText = "Bezeichnung"
        colLizBez.Name = "colLizBezeich"
        colLizBez.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        colLizBez.ReadOnly = True
        dgLizenzView.Columns.Add(colLizBez)
        colLizBez.DisplayIndex = 1
        'Erstellt die Spalte für die aktive Lizenz (Checkbox)
        Dim lizActive As New DataGridViewCheckBoxColumn()
        lizActive.HeaderText = "Status (aktiv)"
        lizActive.Name = "colActive"
        lizActive.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        lizActive.ReadOnly = False
        dgLizenzView.Columns.Add(lizActive)
        lizActive.DisplayIndex = 2
        'Erstellt die Spalte für die Lizenz-Anzahl
        Dim colLizAnzahl As New DataGridViewTextBoxColumn()
        colLizAnzahl.HeaderText = "Anzahl"
        colLizAnzahl.Name = "colLizAnzahl"
        colLizAnzahl.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        colLizAnzahl.ReadOnly = True
        dgLizenzView.Columns.Add(colLizAnzahl)
        colLizAnzahl.DisplayIndex = 3
        'Beschreibung
        Dim colLizDescr As New DataGridViewTextBoxColumn()
        colLizDescr.HeaderText = "Beschreibung"
        colLizDescr.Name = "colLizDescr"
        colLizDescr.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        colLizDescr.ReadOnly = True
        dgLizenzView.Columns.Add(colLizDescr)
        colLizDescr.DisplayIndex = 4

    End Sub

    Private Sub CreateDataTable()
        'Tabelle erzeugen
        LizData.Columns.Add("colLizID")
        LizData.Columns.Add("colLizBezeich")
        LizData.Columns.Add("colActive")
        LizData.Columns.Add("colLizAnzahl")
        LizData.Columns.Add("colLizDescr")
        'Datenspalten und Gridspalten Zuweisung
        For i = 0 To dgLizenzView.Columns.Count - 1
            dgLizenzView.Columns(i).DataPropertyName = LizData.Columns(i).ColumnName
        Next
    End Sub

    Private Sub btnBuy_Click(sender As Object, e As EventArgs) Handles btnBuy.Click
    End Sub

    Private Sub LizenzSpeichern()
    End Sub

    Private Sub InfoBefüllen()
    End Sub

End Class
