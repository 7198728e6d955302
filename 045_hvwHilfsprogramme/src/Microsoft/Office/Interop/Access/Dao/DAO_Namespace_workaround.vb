' Declares local COM interface types for the DAO chain from engine to table: Workspaces yields a
' Workspace, its Databases a Database, and its TableDefs a TableDef, each reached through an
' indexed Item or a default property. The TypeIdentifier and Guid attributes make each declaration
' type-equivalent to the COM interface with the same GUID. Objects from the real DAO library can
' therefore be cast to these types without referencing its interop assembly. Only the members
' declared here can be called through them.
Imports hvwHilfsprogramme
Namespace Global.Microsoft.Office.Interop.Access.Dao

    ''' <summary>
    ''' DefaultMember marks TableDefs as the default member for reflection and late-bound access,
    ''' matching its DispId 0.
    ''' </summary>
    <Global.System.Runtime.InteropServices.ComImport()>
    <Global.System.Reflection.DefaultMember("TableDefs")>
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1716")>
    <Global.System.Runtime.InteropServices.Guid("00000071-0000-0010-8000-00AA006D2EA4")>
    <Global.System.Runtime.InteropServices.TypeIdentifier()>
    Public Interface Database
        Inherits _DAO
        ''' <summary>
        ''' DispId 0 is the COM default member id, and the id rather than the name decides which
        ''' member a dispatch call reaches.
        ''' </summary>
        <Global.System.Runtime.InteropServices.DispId(0)>
            ReadOnly Property TableDefs As TableDefs
    End Interface
    <Global.System.Runtime.InteropServices.ComImport()>
    <Global.System.Runtime.InteropServices.Guid("00000073-0000-0010-8000-00AA006D2EA4")>
    <Global.System.Runtime.InteropServices.TypeIdentifier()>
    Public Interface Databases
        Inherits _Collection
        ''' <summary>
        ''' Index is marshalled as a VARIANT, so a position number or a name string can select the
        ''' Database.
        ''' </summary>
        <Global.System.Runtime.InteropServices.DispId(0)>
        Default ReadOnly Property Item(<Global.System.Runtime.InteropServices.[In], Global.System.Runtime.InteropServices.MarshalAs(Global.System.Runtime.InteropServices.UnmanagedType.Struct)> ByVal Index As Object) As Database
    End Interface
    ''' <summary>
    ''' TableDef collection of one Database, indexed the same way as Databases.
    ''' </summary>
    <Global.System.Runtime.InteropServices.ComImport()>
    <Global.System.Runtime.InteropServices.Guid("0000004B-0000-0010-8000-00AA006D2EA4")>
    <Global.System.Runtime.InteropServices.TypeIdentifier()>
    Public Interface TableDefs
        Inherits _DynaCollection
        <Global.System.Runtime.InteropServices.DispId(0)>
        Default ReadOnly Property Item(<Global.System.Runtime.InteropServices.[In], Global.System.Runtime.InteropServices.MarshalAs(Global.System.Runtime.InteropServices.UnmanagedType.Struct)> ByVal Index As Object) As TableDef
    End Interface
    ''' <summary>
    ''' Workspace exposes only its Databases collection, which is also its default member.
    ''' </summary>
    <Global.System.Runtime.InteropServices.ComImport()>
    <Global.System.Reflection.DefaultMember("Databases")>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1716")>
        <Global.System.Runtime.InteropServices.Guid("00000039-0000-0010-8000-00AA006D2EA4")>
        <Global.System.Runtime.InteropServices.TypeIdentifier()>
        Public Interface Workspace
        Inherits _DAO
        <Global.System.Runtime.InteropServices.DispId(0)>
            ReadOnly Property Databases As Databases
    End Interface
    ''' <summary>
    ''' Engine-level collection in which an index or name selects one Workspace.
    ''' </summary>
    <Global.System.Runtime.InteropServices.ComImport()>
    <Global.System.Runtime.InteropServices.Guid("0000003B-0000-0010-8000-00AA006D2EA4")>
    <Global.System.Runtime.InteropServices.TypeIdentifier()>
    Public Interface Workspaces
        Inherits _DynaCollection
        <Global.System.Runtime.InteropServices.DispId(0)>
        Default ReadOnly Property Item(<Global.System.Runtime.InteropServices.[In], Global.System.Runtime.InteropServices.MarshalAs(Global.System.Runtime.InteropServices.UnmanagedType.Struct)> ByVal Index As Object) As Workspace
    End Interface
    ''' <summary>
    ''' Top of the chain, with Workspaces as the default member.
    ''' </summary>
    <Global.System.Runtime.InteropServices.ComImport()>
    <Global.System.Runtime.InteropServices.Guid("00000021-0000-0010-8000-00AA006D2EA4")>
    <Global.System.Reflection.DefaultMember("Workspaces")>
    <Global.System.Runtime.InteropServices.TypeIdentifier()>
    Public Interface _DBEngine
        Inherits _DAO
        <Global.System.Runtime.InteropServices.DispId(0)>
            ReadOnly Property Workspaces As Workspaces
        ''' <summary>
        ''' Writes a compacted copy of SrcName to DstName, and the optional VARIANT arguments may be
        ''' omitted. The dispatch id must equal the one in the DAO type library, or the call reaches
        ''' another member.
        ''' </summary>
        <Global.System.Runtime.InteropServices.DispId(1610809354)>
        Sub CompactDatabase(<Global.System.Runtime.InteropServices.[In], Global.System.Runtime.InteropServices.MarshalAs(Global.System.Runtime.InteropServices.UnmanagedType.BStr)> ByVal SrcName As String, <Global.System.Runtime.InteropServices.[In], Global.System.Runtime.InteropServices.MarshalAs(Global.System.Runtime.InteropServices.UnmanagedType.BStr)> ByVal DstName As String,
                             <Global.System.Runtime.InteropServices.[In], Global.System.Runtime.InteropServices.Optional, Global.System.Runtime.InteropServices.MarshalAs(Global.System.Runtime.InteropServices.UnmanagedType.Struct)> ByVal DstLocale As Object, <Global.System.Runtime.InteropServices.[In], Global.System.Runtime.InteropServices.Optional, Global.System.Runtime.InteropServices.MarshalAs(Global.System.Runtime.InteropServices.UnmanagedType.Struct)> ByVal Options As Object, <Global.System.Runtime.InteropServices.[In], Global.System.Runtime.InteropServices.Optional, Global.System.Runtime.InteropServices.MarshalAs(Global.System.Runtime.InteropServices.UnmanagedType.Struct)> ByVal SrcLocale As Object)

    End Interface

End Namespace
