' Stand-in for List & Label 24 (combit, a commercial report engine that is not to be had here).
' Print and Export write the report's data (project file, variables, the rows of the bound
' data source) to a plain text file: Export to the configured target file, Print to
' <preview temp path or Path.GetTempPath()>\<project file name>.txt. Design shows no designer.
Imports System.IO
Imports System.Drawing.Printing

Namespace combit.ListLabel24

    ''' <summary>
    ''' Print and Export both go through one writer that throws ListLabelException when the project
    ''' file is empty or missing, then writes the variables and, for a DataSet, only the table named
    ''' by the data member when one exists, else every table.
    ''' </summary>
    Public Enum LlProject
        Label = 1
        List = 2
        FixedName = &H4000
        FileAlsoNew = &H8000
    End Enum

    Public Enum LlPrintMode
        Normal = &H100
        Preview = &H200
        Printer = &H400
    End Enum

    Public Enum LlOption
        None = 0
    End Enum

    Public Enum LlPrinterIndex
        [Default] = -1
    End Enum

    Public Enum LlExportTarget
        Pdf
        Xls
    End Enum

    Public Class ListLabelException
        Inherits Exception
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class ExportConfiguration
        Friend ReadOnly Ziel As String, Projekt As String
        Public Sub New(ByVal exportTarget As LlExportTarget, ByVal exportTargetFile As String, ByVal projectFile As String)
            Ziel = exportTargetFile
            Projekt = projectFile
        End Sub
    End Class

    Public Class VariableCollection
        Inherits Dictionary(Of String, Object)
        Public Shadows Sub Add(ByVal name As String, ByVal value As Object)
            Me(name) = value
        End Sub
    End Class

    Public Class LlCore
        Friend TempPfad As String

        ' Options steer only the real engine's rendering.
        Public Sub LlSetOption(ByVal [option] As LlOption, ByVal value As Integer)
        End Sub

        Public Sub LlPreviewSetTempPath(ByVal path As String)
            TempPfad = path
        End Sub

        ' The printer is kept in the project's printer file (.lst -> .lsp).
        Public Sub LlSetPrinterInPrinterFile(ByVal projectType As LlProject, ByVal projectFile As String, ByVal printerIndex As LlPrinterIndex, ByVal settings As PrinterSettings)
            File.WriteAllText(projectFile.Substring(0, projectFile.Length - 1) & "p", settings.PrinterName)
        End Sub
    End Class

    Public Class ListLabel
        Inherits System.ComponentModel.Component

        Public AutoProjectFile As String
        Public AutoProjectType As LlProject = LlProject.List
        Public AutoDestination As LlPrintMode = LlPrintMode.Normal
        Public AutoShowPrintOptions As Boolean
        Public AutoShowSelectFile As Boolean
        Public ConvertCRLF As Boolean
        Public DataSource As Object
        Private DataMember As String
        Public ReadOnly Variables As New VariableCollection
        Public ReadOnly Core As New LlCore

        Public Sub SetDataBinding(ByVal dataSource As Object, Optional ByVal dataMember As String = "")
            Me.DataSource = dataSource
            Me.DataMember = dataMember
        End Sub

        Public Sub Design()
        End Sub

        Public Sub Print()
            Dim ordner As String = If(Core.TempPfad, Path.GetTempPath())
            Directory.CreateDirectory(ordner)
            Dim name As String = Path.GetFileNameWithoutExtension(("" & AutoProjectFile).Replace("\"c, "/"c))
            Schreiben(Path.Combine(ordner, name & ".txt"), AutoProjectFile)
        End Sub

        Public Sub Print(ByVal printerName As String)
            Print()
        End Sub

        Public Sub Export(ByVal configuration As ExportConfiguration)
            Schreiben(configuration.Ziel, configuration.Projekt)
        End Sub

        Private Sub Schreiben(ByVal ziel As String, ByVal projekt As String)
            If projekt = "" OrElse Not File.Exists(projekt) Then Throw New ListLabelException("Projektdatei nicht gefunden: " & projekt)
            Using w As New StreamWriter(ziel)
                w.WriteLine("Projekt: " & projekt)
                For Each v In Variables
                    w.WriteLine(v.Key & "=" & Convert.ToString(v.Value))
                Next
                Dim tabellen As New List(Of DataTable)
                If TypeOf DataSource Is DataTable Then tabellen.Add(DataSource)
                If TypeOf DataSource Is DataSet Then
                    Dim ds As DataSet = DataSource
                    tabellen.AddRange(If(ds.Tables.Contains("" & DataMember), {ds.Tables(DataMember)}, ds.Tables.Cast(Of DataTable)))
                End If
                For Each t In tabellen
                    w.WriteLine("Tabelle " & t.TableName)
                    w.WriteLine(String.Join(";", t.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName)))
                    For Each r As DataRow In t.Rows
                        w.WriteLine(String.Join(";", r.ItemArray.Select(Function(o) Convert.ToString(o))))
                    Next
                Next
            End Using
        End Sub
    End Class

End Namespace
