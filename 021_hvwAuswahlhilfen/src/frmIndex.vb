' Shows a table of index records in a grid and returns the date of the row the user picks. Call
' init before the form loads, because form_Load reads the database paths from the info object that
' init stores. On load, MaSelect reads the twenty column captions from the client database, then
' IxSelect reads the index table and GetIndexList copies it into dtGridIndex, using those captions
' as headers. OK or a double-click on a row header writes the chosen date to ausgewählteNummer,
' and Disposed closes both connections.
Imports hvwZwInfo
Imports hvwAllgError
Imports hvwDBCon

Public Class frmIndex
    '********************************************************************************************
    '* Programm    : hvwAuswahlhilfen.dll
    '* Funktion    : "Klasse Auswahlhilfen" Auswahl aus Tabelle der Index-Sätze
    '********************************************************************************************************

    '*---- Deklarationen für private Formvariablen
    Private Info As hvwZwInfo.hvwZwInfo
    Private err As New hvwAllgError.hvwAllgError
    ''' <summary>
    ''' IxCon and MaCon each get their own path in form_Load: the general database for index rows
    ''' and the client database for captions.
    ''' </summary>
    Private IxCon As New hvwDBConNET
    Private IxData As DataTable
    Private MaCon As New hvwDBConNET
    Private MaData As DataTable
    Private dataView As DataView

    '*---- Deklarationen für oeffentliche Variablen
    Public ausgewählteNummer As String

    '*---- Deklarationen für private Klassenvariablen
    Private dtGridIndex As DataTable
    Private FormGeladen As Boolean = False

    '*---- Klassenaktionen
    Private Sub Me_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        '*********************************************************************************
        '* Klassen abmelden
        '*----------------------------------------------------------------------------------
        IxCon.schließen()
        MaCon.schließen()

        If dtGridIndex IsNot Nothing Then dtGridIndex.Dispose()
    End Sub
    Public Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        '********************************************************************************
        '* Parameter entgegen nehmen
        '*-------------------------------------------------------------------------------
        Info = nf
        err.DllName = "hvwAuswahlhilfen"
        ' Scales the form font by the factor from the info object, for example 8.25 × 1.2 = 9.9
        ' pt. AutoScaleMode.Font then resizes the controls in proportion.
        Me.Font = New System.Drawing.Font(Me.Font.FontFamily, Me.Font.Size * Info.ScaleFaktor)
        Me.AutoScaleMode = Windows.Forms.AutoScaleMode.Font
    End Sub
    Private Sub MaSelect()
        '***************************************************************************
        '* Mandanten-Index-Namen aus Mand-DB lesen
        '*-------------------------------------------------------------------------
        Dim sqlString As String
        Try
            sqlString = "SELECT "
            ' Builds "SELECT MandIndBezKurz1, … MandIndBezKurz20, ", and the next line cuts the
            ' trailing comma and space before adding the FROM clause.
            For a = 1 To 20
                sqlString &= "MandIndBezKurz" & a.ToString & ", "
            Next
            sqlString = sqlString.Substring(0, sqlString.Length - 2) & " FROM AllgMandDaten"
            MaData = MaCon.abfrageAusführen(sqlString)
        Catch ex As Exception
            err.ProgrammName = "frmIndex, in MaSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub IxSelect()
        '********************************************************************************
        '* Daten lesen
        '*-------------------------------------------------------------------------------
        Dim sqlString As String
        Try
            sqlString = "'*'"
            ' Newest date comes first, and GetIndexList keeps this order. SELECT * means the
            ' table's own column order decides which field lands in which grid column.
            IxData = IxCon.abfrageAusführen("SELECT * FROM AllgIndexTabelle   ORDER BY  AllgIndDatum DESC;")

            ' When the table is empty, dtGridIndex is never created, so the grid gets no data
            ' source and the count label shows 0.
            If IxData.Rows.Count = 0 Then
                MsgBox("Die AllgIndexdaten sind komplett leer", MsgBoxStyle.Information, "Hinweis auf leeren Datenbestand")
            Else
                GetIndexList(IxData)
            End If

        Catch ex As Exception
            err.ProgrammName = "frmIndex, in IxSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Reads columns by position: column 0 is the date and columns 1 to 20 are the twenty index
    ''' values. Every value must convert with CDbl, or the exception ends the loop and is reported
    ''' by IxSelect's handler.
    ''' </summary>
    Private Sub GetIndexList(parTable As DataTable)
        Dim index As Integer = 0
        CreateColumns()
        For index = 0 To parTable.Rows.Count - 1
            ' The date is shown in short-date form, and each value gets two decimals in the
            ' current culture, for example 104.5 becomes "104,50" under German settings. The grid
            ' therefore holds text, not numbers.
            dtGridIndex.Rows.Add({FormatDateTime(parTable.Rows(index).Item(0).ToString, DateFormat.ShortDate),
                                  FormatNumber(CDbl(parTable.Rows(index).Item(1).ToString), 2, , , ),
                                  FormatNumber(CDbl(parTable.Rows(index).Item(2).ToString), 2, , , ),
                                  FormatNumber(CDbl(parTable.Rows(index).Item(3).ToString), 2, , , ),
                                  FormatNumber(CDbl(parTable.Rows(index).Item(4).ToString), 2, , , ),
                                  FormatNumber(CDbl(parTable.Rows(index).Item(5).ToString), 2, , , ),
                                  FormatNumber(CDbl(parTable.Rows(index).Item(6).ToString), 2, , , ),
                                  FormatNumber(CDbl(parTable.Rows(index).Item(7).ToString), 2, , , ),
                                  FormatNumber(CDbl(parTable.Rows(index).Item(8).ToString), 2, , , ),
                                  FormatNumber(CDbl(parTable.Rows(index).Item(9).ToString), 2, , , ),
                                  FormatNumber(CDbl(parTable.Rows(index).Item(10).ToString), 2, , , ),
                                  FormatNumber(CDbl(parTable.Rows(index).Item(11).ToString), 2, , , ),
                                  FormatNumber(CDbl(parTable.Rows(index).Item(12).ToString), 2, , , ),
                                  FormatNumber(CDbl(parTable.Rows(index).Item(13).ToString), 2, , , ),
                                  FormatNumber(CDbl(parTable.Rows(index).Item(14).ToString), 2, , , ),
                                  FormatNumber(CDbl(parTable.Rows(index).Item(15).ToString), 2, , , ),
                                  FormatNumber(CDbl(parTable.Rows(index).Item(16).ToString), 2, , , ),
                                  FormatNumber(CDbl(parTable.Rows(index).Item(17).ToString), 2, , , ),
                                  FormatNumber(CDbl(parTable.Rows(index).Item(18).ToString), 2, , , ),
                                  FormatNumber(CDbl(parTable.Rows(index).Item(19).ToString), 2, , , ),
                                  FormatNumber(CDbl(parTable.Rows(index).Item(20).ToString), 2, , , )})
        Next
    End Sub
    Private Sub frmIndex_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        '*******************************************************************************
        '* Form bei ESCAPE entladen
        '*------------------------------------------------------------------------------
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '********************************************************************************
        '* Daten vorbereiten
        '*-------------------------------------------------------------------------------
        Try
            ' MaSelect must run before IxSelect, because CreateColumns reads the captions from
            ' MaData.Rows(0).
            IxCon.pfad = Info.HvDbPfadAllg
            MaCon.pfad = Info.HvDbPfadMand
            MaSelect()

            IxSelect()

            grdIndex.DataSource = dtGridIndex
            ' If IxSelect caught an error, IxData may be Nothing. This line then throws and the
            ' error goes to the handler below.
            lblAnzahl.Text = IxData.Rows.Count
            FormGeladen = True

        Catch ex As Exception
            err.ProgrammName = "frmIndex, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        '********************************************************************************
        '* Daten übertragen und Form entladen
        '*-------------------------------------------------------------------------------
        Dim intZeile As Integer
        Try
            ' With an empty grid, CurrentRow is Nothing. The exception is reported, and
            ' ausgewählteNummer keeps its previous value.
            intZeile = grdIndex.CurrentRow.Index
            ' Selecting the current row makes sure SelectedRows has at least one entry before it
            ' is read.
            grdIndex.Rows(intZeile).Selected = True
            ' Returns the formatted date text from GetIndexList, not the raw database value.
            ausgewählteNummer = CStr(grdIndex.SelectedRows(0).Cells("Index-Datum").Value)
            Me.Close()

        Catch ex As Exception
            err.ProgrammName = "frmIndex, in cmdOk_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a new table each time it is called. It needs at least one row in MaData.
    ''' </summary>
    Private Sub CreateColumns()
        dtGridIndex = New DataTable
        dtGridIndex.Columns.Add("Index-Datum")
        For j = 1 To 20
            ' An empty caption falls back to "Index" plus the position, for example "Index7". Two
            ' equal captions, or a caption equal to "Index-Datum", make Columns.Add throw a
            ' duplicate-name exception.
            If MaData.Rows(0)(j - 1).ToString = String.Empty Then
                dtGridIndex.Columns.Add("Index" & j.ToString)
            Else
                dtGridIndex.Columns.Add(MaData.Rows(0)(j - 1).ToString)
            End If
        Next

    End Sub

    Private Sub grdIndex_RowHeaderMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles grdIndex.RowHeaderMouseDoubleClick
        ' Gives a row-header double-click the same result as the OK button.
        cmdOK_Click(cmdOK, Nothing)
    End Sub

End Class
