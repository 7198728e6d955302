' Part of the frmBeStamm form that declares private value records and a nested helper for reading
' file-type icons from the Windows shell. The helper is a P/Invoke declaration of shell32's
' SHGetFileInfo, together with its result structure and request flags.
#Region "Imports"
Imports hvwDBCon.clsDBCon
Imports quariRa.modAllgemeineFunktionen
Imports quariRa.modAllgemeineDatenbankFunktionen
Imports hvwSubBnVerwaltung.subBankVerwaltung
Imports combit.ListLabel24
Imports System.Data.SqlClient
Imports hvwAllgError
Imports quariRa.modAllgemeineFunktionen.clsMsgBox

Imports System.Security.Principal
Imports System.Runtime.InteropServices


#End Region  ' Imports

Partial Public Class frmBeStamm
    Inherits quariRa.hvwStandardForm
    Implements IMessageFilter

#Region "Enumerationen und Strukturen"

    Private Structure Posten
        Dim PostenMwst As Integer
        Dim PostenBez As String
        Dim PostenVar As Integer
    End Structure

    ''' <summary>
    ''' Like the other records here, this is a Structure, so assigning it copies all its fields.
    ''' </summary>
    Private Structure Schluessel
        Dim SchlNr As Integer
        Dim SchlLangBez As String
        Dim SchlKurzBez As String
    End Structure

    Private Structure BankDaten

        Dim BankLeitz As Integer
        Dim BICCode As String
        Dim BankBez As String
        Dim BankKurzBez As String
    End Structure


#End Region  ' Enumerationen und Strukturen

#Region "Klassen für die Übernahme von Icons von Dateitypen"
    Class FileInfoClass
        ''' <summary>
        ''' Auto picks the ANSI or Unicode entry point. psfi is passed ByRef so the shell can fill
        ''' it. cbFileInfo should be the marshalled size of SHFILEINFO.
        ''' </summary>
        Public Declare Auto Function SHGetFileInfo Lib "shell32.dll" (ByVal pszPath As String, ByVal dwFileAttributes As Integer, ByRef psfi As SHFILEINFO, ByVal cbFileInfo As Integer, ByVal uFlags As Integer) As IntPtr

        ''' <summary>
        ''' Sequential layout and CharSet.Auto must match the Declare, so that the strings marshal
        ''' at the width the API writes.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)>
        Public Structure SHFILEINFO
            Public hIcon As IntPtr
            Public iIcon As Integer
            Public dwAttributes As Integer
            ''' <summary>
            ''' The fixed buffer sizes of 260 and 80 characters must match the native structure, or
            ''' the fields will be misaligned.
            ''' </summary>
            <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)>
            Public szDisplayName As String
            <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)>
            Public szTypeName As String
        End Structure

        ''' <summary>
        ''' These flags are combined with Or. SHGFI_ICON Or SHGFI_SMALLICON gives &amp;H101. Because
        ''' the large-icon flag is zero, adding it leaves &amp;H100.
        ''' </summary>
        Public Const SHGFI_ICON As Integer = &H100
        Public Const SHGFI_SMALLICON As Integer = &H1
        Public Const SHGFI_LARGEICON As Integer = &H0 ' Large icon
    End Class
#End Region

End Class
