' Walks the Windows network resource tree through the mpr.dll enumeration API and collects the
' share-level entries into one shared DataTable. GetEnunNet opens an enumeration at one of three
' places: the network root, a given start domain, or a resource passed in by its own recursive
' call. It reads the entries in batches into an unmanaged buffer and calls itself on each entry
' until the level limit is reached. The current depth and the names of the enclosing levels live
' in module fields shared by every recursive call, so two scans must not run at the same time.
' Rows are added only at depth 3, where the depth-2 name is paired with the depth-3 name.
Imports System.Data
Imports System.Runtime.InteropServices

Public Module GetNetShares
    Private Const RESOURCEDISPLAYTYPE_DOMAIN As Integer = &H1
    Private Const RESOURCEDISPLAYTYPE_NETWORK As Integer = &H6 '0x00000006 
    Private Const RESOURCE_GLOBALNET As Integer = &H2          'All resources
    Private Const RESOURCE_CONNECTED As Integer = &H0         '0x00000000
    'NETRESOURCE dwUsage flags.  
    Private Const RESOURCEUSAGE_CONTAINER As Integer = &H2         '0x00000002
    Private Const RESOURCETYPE_ANY As Integer = &H0         '0x00000000
    ''' <summary>
    ''' Marks the normal end of an enumeration; it ends the batch loop instead of counting as a
    ''' failure.
    ''' </summary>
    Private Const ERROR_NO_MORE_ITEMS As Integer = 259

    '********** API Definitions

    <DllImport("mpr.dll", EntryPoint:="WNetOpenEnumA", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)>
    Function WNetOpenEnum(ByVal dwScope As Integer, ByVal dwType As Integer, ByVal dwUsage As Integer, ByRef lpNetResource As NETRESOURCE, ByRef lphEnum As Integer) As Integer
    End Function

    <DllImport("mpr.dll", EntryPoint:="WNetEnumResourceA", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)>
    Function WNetEnumResource(ByVal hEnum As Integer, ByRef lpcCount As Integer, ByVal lpBuffer As Integer, ByRef lpBufferSize As Integer) As Integer
    End Function

    <DllImport("mpr.dll", EntryPoint:="WNetCloseEnum", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)>
    Function WNetCloseEnum(ByVal hEnum As Integer) As Integer
    End Function

    ''' <summary>
    ''' Field order matters: PtrToStructure reads each buffer entry with this sequential layout of
    ''' four integers followed by four ANSI string pointers, and its size sets the step between
    ''' entries.
    ''' </summary>
    Public Structure NETRESOURCE
        Public dwScope As Integer
        Public dwType As Integer
        Public dwDisplayType As Integer
        Public dwUsage As Integer
        Public lpLocalName As String
        Public lpRemoteName As String
        Public lpComment As String
        Public lpProvider As String
    End Structure

    ''' <summary>
    ''' Current depth in the recursion; each recursive call raises it by one before and lowers it
    ''' after, so sibling entries all see the same value.
    ''' </summary>
    Private intLevel As Integer
    ''' <summary>
    ''' Names remembered from the enclosing levels; a depth-3 row takes strEnumTypes, the depth-2
    ''' name, as its computer name.
    ''' </summary>
    Private strEnumNames As String
    Private strEnumTypes As String
    Private strEnumLocalNames As String
    ''' <summary>
    ''' Created on the first call and never cleared here, so rows from earlier scans remain and IDs
    ''' keep counting upward.
    ''' </summary>
    Public dtNetShares As DataTable
    Public countGetEnumNetCalls As Integer = 0

    ''' <summary>
    ''' Net is Nothing for a top-level call and a NETRESOURCE for recursive ones; returns the shared
    ''' table, or Nothing when opening or reading this enumeration fails.
    ''' </summary>
    Public Function GetEnunNet(ByVal Net As Object, ByVal LevelLimit As Integer, ByVal StartDom As String) As DataTable
        countGetEnumNetCalls += 1
        If IsNothing(dtNetShares) Then
            dtNetShares = New DataTable
            dtNetShares.Columns.Add("ShareID")
            dtNetShares.Columns.Add("SharePCName")
            dtNetShares.Columns.Add("ShareDirName")
        End If
        Dim nr As NETRESOURCE
        nr = New NETRESOURCE
        Dim hEnum As Integer
        Dim Ret As Integer
        Dim dwCount As Integer
        Dim dwSize As Integer
        Dim iplocal As IntPtr
        Dim i As Integer
        Dim lptr As Integer

        ' A top-level call resets the depth and the remembered names so that a new scan does not
        ' inherit them from a previous one.
        If IsNothing(Net) Then
            intLevel = 0
            strEnumNames = ""
            strEnumLocalNames = ""
            strEnumTypes = ""
            ' With a start domain the scan opens that domain directly and begins at depth 2, so
            ' its entries become the computer names and their children become the share rows.
            If StartDom <> "" Then
                strEnumNames = "Microsoft Windows Network"
                strEnumLocalNames = StartDom
                intLevel = 2
                nr.dwDisplayType = RESOURCEDISPLAYTYPE_DOMAIN
                nr.dwScope = RESOURCE_GLOBALNET
                nr.dwType = RESOURCETYPE_ANY
                nr.dwUsage = RESOURCEUSAGE_CONTAINER
                nr.lpProvider = "Microsoft Windows Network"
                nr.lpRemoteName = StartDom
                Ret = WNetOpenEnum(RESOURCE_GLOBALNET, RESOURCETYPE_ANY, 0, nr, hEnum)
            Else
                ' Passing Nothing as the resource enumerates from the network root, starting at
                ' depth 0.
                Ret = WNetOpenEnum(RESOURCE_GLOBALNET, RESOURCETYPE_ANY, RESOURCEUSAGE_CONTAINER, Nothing, hEnum)
            End If
        Else
            ' Recursive calls enumerate the children of the entry handed in.
            Ret = WNetOpenEnum(0, 0, 0, Net, hEnum)
        End If

        ' A failed open inside a recursive call only skips that branch, because the caller ignores
        ' the return value and its rows stay in the shared table.
        If Ret <> 0 Then
            Return Nothing
        End If

        dwSize = 16384 ' allocate 16K buffer for return information.

        iplocal = Marshal.AllocHGlobal(dwSize)
        Do
            lptr = iplocal.ToInt32
            ' always set entries to -1.
            dwCount = -1
            ' enumerate the resources
            Ret = WNetEnumResource(hEnum, dwCount, lptr, dwSize)
            ' if all items read, fall off end of do..while loop.
            If Ret > 0 And Ret <> ERROR_NO_MORE_ITEMS Then
                ' Any other error frees the buffer and closes the handle before this level gives
                ' up.
                Marshal.FreeHGlobal(iplocal)
                WNetCloseEnum(hEnum)
                Return Nothing
            End If
            ' If the count is 0 or -1 the body does not run, so a final empty batch adds nothing.
            For i = 1 To dwCount
                ' extract enumeration information returned in the buffer.
                Dim ipintrres As IntPtr
                ipintrres = New System.IntPtr(lptr)
                nr = CType(Marshal.PtrToStructure(ipintrres, GetType(NETRESOURCE)), NETRESOURCE)
                ' increment pointer for next loop.
                lptr = lptr + Marshal.SizeOf(GetType(NETRESOURCE))
                'add items depending on level we are at.
                Dim typeName As String
                Dim computerName As String
                ' Depths 0 to 2 only record the current name and clear the deeper ones; DoEvents
                ' keeps the UI responsive during long scans.
                Select Case intLevel
                    Case 0
                        strEnumNames = nr.lpRemoteName
                        strEnumLocalNames = ""
                        strEnumTypes = ""
                        computerName = ""
                        typeName = ""
                        Application.DoEvents()
                    Case 1
                        strEnumLocalNames = nr.lpRemoteName
                        strEnumTypes = ""
                        computerName = ""
                        typeName = ""
                        Application.DoEvents()
                    Case 2
                        strEnumTypes = nr.lpRemoteName
                        computerName = ""
                        typeName = ""
                        Application.DoEvents()

                    Case 3

                        computerName = nr.lpRemoteName

                        Try
                            Dim dtRow As DataRow
                            dtRow = dtNetShares.NewRow()
                            Dim ShareID As Integer = 1

                            ' The next ID is one above the largest existing one, so IDs 1, 2 and 5
                            ' give 6, and an empty table starts at 1; each insert rescans every
                            ' row.
                            If dtNetShares.Rows.Count > 0 Then
                                Dim maxID As Integer = 0
                                For Each existingRow As DataRow In dtNetShares.Rows
                                    If Not IsDBNull(existingRow("ShareID")) Then
                                        maxID = Math.Max(maxID, CInt(existingRow("ShareID")))
                                    End If
                                Next
                                ShareID = maxID + 1
                            End If
                            dtRow("ShareID") = ShareID
                            ' SharePCName takes the name remembered from depth 2, and ShareDirName
                            ' takes the name of this depth-3 entry.
                            dtRow("SharePCName") = strEnumTypes
                            dtRow("ShareDirName") = computerName
                            dtNetShares.Rows.Add(dtRow)

                        Catch ex As Exception
                            ' A failed insert is only shown in a message box, and the scan goes
                            ' on.
                            MsgBox(ex.Message)


                        End Try
                        Application.DoEvents()


                        Select Case nr.dwType
                            Case 1
                                typeName = "Disk"
                            Case 2
                                typeName = "Print"
                            Case Else
                                typeName = nr.dwType
                        End Select

                End Select


                ' Recursion stops once the depth reaches LevelLimit; with limit 3 and no start
                ' domain the chain runs through depths 0, 1, 2 and 3, and depth-3 entries are not
                ' opened further.
                If intLevel < LevelLimit Then
                    intLevel = intLevel + 1
                    GetEnunNet(nr, LevelLimit, StartDom)
                    intLevel = intLevel - 1
                End If
            Next
        Loop Until Ret = ERROR_NO_MORE_ITEMS
        ' The buffer and the handle are released only after the batch loop ends.
        Marshal.FreeHGlobal(iplocal)

        WNetCloseEnum(hEnum)
        Return dtNetShares
    End Function

End Module
