Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Management
Imports System.Reflection
Imports System.Text

''' <summary>
''' Derives machine identifiers for binding a licence key to this computer.
''' </summary>
Public Module HDDSerials

    ' To get some other system related unique ID's
    Private Declare Function GetVolumeInformation Lib "kernel32.dll" (ByVal PathName As String, ByVal VolumeNameBuffer As StringBuilder,
                                                                      ByVal VolumeNameSize As UInt32, ByRef VolumeSerialNumber As UInt32,
                                                                      ByRef MaximumComponentLength As UInt32, ByRef FileSystemFlags As UInt32,
                                                                      ByVal FileSystemNameBuffer As StringBuilder, ByVal FileSystemNameSize As UInt32) As Long

    ''' <summary>
    ''' Finds the physical disk that holds the volume the program runs from by walking disk,
    ''' partition and logical disk through WMI. Returns an empty string when no disk matches.
    ''' </summary>
    Public Function GetHDDSerial() As String

        ' This function will give you the HDD serial on which the application is installed
        ' returns as String
        ' used to bind the key with the HDD serial and restrict the chances of spreading the product (hopefully).
        ' GetVolumeSerial() gets the serial number for the bootable volume
        ' This is better than just returning any old volume serial if there are more than one volumes on the drive.
        Dim myHD = GetVolumeSerial()
        Dim serialnumber = String.Empty

        Dim query = New ManagementObjectSearcher("SELECT * FROM Win32_DiskDrive")

        For Each disk As ManagementObject In query.Get()
            For Each partition As ManagementObject In disk.GetRelated("Win32_DiskPartition")
                For Each logicalDisk As ManagementObject In partition.GetRelated("Win32_LogicalDisk")
                    ' Equals compares text, so GetVolumeSerial must produce the same string form
                    ' as the WMI VolumeSerialNumber.
                    If (logicalDisk("VolumeSerialNumber").Equals(myHD)) Then
                        serialnumber = disk("SerialNumber")
                        Dim HexVal As String = String.Empty
                        Try
                            HexVal = Hex(serialnumber)
                        Catch ex As Exception
                            HexVal = ex.Message
                        End Try
                        ' The first matching disk wins.
                        Return serialnumber
                    End If
                Next logicalDisk
            Next partition
        Next disk
        Return serialnumber
    End Function

    Private Function GetVolumeSerial() As String

        ' Returns the system volume information
        ' This is better than just returning any old volume serial
        ' if there are more than one volumes on the drive.
        Dim strDrive As String = GetRootVolumeLetter()
        Dim SN As UInt32 = Nothing
        Dim MCL As UInt32 = Nothing
        Dim VSBuffer As New StringBuilder(256)
        Dim FSFlags As UInt32 = Nothing
        Dim FSNBuffer As New StringBuilder(256)
        ' Obtain the volume serial number.
        Dim retVal As Long =
            GetVolumeInformation(strDrive, VSBuffer, VSBuffer.Capacity, SN, MCL, FSFlags, FSNBuffer, FSNBuffer.Capacity)
        ' Convert the serial number to a Hex string.
        Dim HexSN As String = Hex(Convert.ToString(SN))
        Return HexSN
    End Function

    Private Function GetRootVolumeLetter() As String

        ' The root of the executable path is the drive root with its trailing backslash, e.g.
        ' "C:\", which is the form GetVolumeInformation expects.
        Dim ApplicationExePath As String = Process.GetCurrentProcess().MainModule.FileName
        Dim exeFileInfo As FileInfo = New FileInfo(ApplicationExePath)
        Dim rootVolumePath As String = exeFileInfo.Directory.Root.Name
        Return rootVolumePath

    End Function

    Private Function Get_WinGUID() As String

        Dim Reg As Microsoft.Win32.RegistryKey
        Dim WinGUID = String.Empty

        ' Any exception yields an empty string. On a 32-bit system a missing key or value yields
        ' Nothing instead.
        Try
            If Environment.Is64BitOperatingSystem Then
                ' The 64-bit view is opened explicitly so a 32-bit process reads the real key
                ' rather than the redirected one.
                Reg = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine,
                                                              Microsoft.Win32.RegistryView.Registry64)
                Reg = Reg.OpenSubKey("Software\Microsoft\Cryptography")
                WinGUID = Reg.GetValue("MachineGUID").ToString
            Else
                WinGUID = Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Cryptography",
                                                            "MachineGuid", Nothing)
            End If

        Catch ex As Exception
        End Try

        Return WinGUID
    End Function

    Private Function Get_PC_UUID() As String

        Dim UUID As String = String.Empty
        Try
            Dim query = New ManagementObjectSearcher("root\CIMV2", "SELECT * FROM Win32_ComputerSystemProduct")

            For Each computerSystemProduct As ManagementObject In query.Get
                ' All UUIDs that WMI returns are concatenated. A ManagementException gives an
                ' empty string; other errors propagate to the caller.
                UUID += computerSystemProduct.Item("UUID")
            Next

        Catch ex As ManagementException
        End Try

        Return UUID
    End Function

    ''' <summary>
    ''' Numeric fingerprint from the MD5 of the PC UUID with spaces and hyphens removed. An empty
    ''' UUID is still hashed and still yields a number.
    ''' </summary>
    Public Function GET_MD5Hash() As Decimal

        'Create a numeric UserUID using MD5 of the PC UUID
        Dim UserUID = Get_PC_UUID()
        UserUID = UserUID.Replace(" ", "")
        UserUID = UserUID.Replace("-", "")
        Dim Input As String = UserUID

        Dim calculated As Decimal
        Dim mult As Integer
        Dim MD5 As New MD5CryptoServiceProvider
        Dim bytes() As Byte
        Dim tempstring As String = ""

        bytes = System.Text.Encoding.ASCII.GetBytes(Input)
        bytes = MD5.ComputeHash(bytes)
        For Each b As Byte In bytes
            ' The 16 hash bytes become 32 lowercase hex digits; the ToUpper below accepts either
            ' case.
            tempstring += b.ToString("x2")
        Next

        ' Accumulate the value of each hex digit weighted by its position multiplied by 2
        calculated = 0
        mult = 1
        Dim str As String = tempstring
        For Each x As Char In str
            If Char.IsDigit(x) Then
                ' Each digit d at position mult sets calculated to 2*calculated + 2*d*mult. For
                ' "1a": 0 becomes 2, then 2+2+10*4 = 44. Doubling 32 times stays far inside the
                ' Decimal range.
                calculated += calculated + (Int32.Parse(x) * (mult * 2))
            ElseIf Char.IsLetter(x) Then
                Select Case x.ToString.ToUpper
                    Case "A" : calculated += calculated + (10 * (mult * 2))
                    Case "B" : calculated += calculated + (11 * (mult * 2))
                    Case "C" : calculated += calculated + (12 * (mult * 2))
                    Case "D" : calculated += calculated + (13 * (mult * 2))
                    Case "E" : calculated += calculated + (14 * (mult * 2))
                    Case "F" : calculated += calculated + (15 * (mult * 2))
                End Select
            End If
            mult += 1
        Next

        Return FormatNumber(calculated, 0)
    End Function

End Module
