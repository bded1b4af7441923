Imports System.IO
Imports System.Security
Imports System.Xml.Linq

''' <summary>
''' Derives a per-machine identifier from WMI processor and network-adapter data, and uses it as
''' Rijndael key material to encrypt and decrypt license text. GetMachineID builds the identifier
''' once and caches it in pMachineID. Encrypt(code) and Decrypt split the cached identifier at "-"
''' and hash each half through CypterMD5tool, giving a 16-byte key and a 16-byte IV. Both WMI
''' queries build their moniker from GetWmiHost, which reads XML files beside the application. Macs
''' and BIOSVersion are filled only as side effects of building the identifier, so they stay empty
''' or Nothing until GetMachineID has run.
''' </summary>
Public Class SysInformation

    ''' <summary>
    ''' Every XOR chain in GetProcessorId and GetMacAddress starts from this key, so its six
    ''' colon-separated hex pairs fix the output width at 12 hex digits.
    ''' </summary>
    Private Const SysKey As String = "AF:AA:FF:AF:FF:AA"
    Private Shared pBIOSVersion As String
    Private Shared pMachineID As String
    Private Shared pMacs As New List(Of String)

    Public Shared Function GetMachineID() As String
        ' An unset String (Nothing) compares equal to "" in VB, so the first call computes the
        ' value. Every later call returns the cached value, and that includes the fallback string
        ' once a failure has been cached.
        If pMachineID = "" Then
            Try
                pMachineID = GetProcessorId() + StringTable.GetString(8926) + GetMacAddress()
            Catch e As Exception
                ' Any exception from either WMI lookup or from GetXOR ends up here, so callers
                ' always receive a string.
                pMachineID = StringTable.GetString(8929)
            End Try
        End If
        Return pMachineID
    End Function

    Public Shared ReadOnly Property Macs As List(Of String)
        Get
            ' This returns the live shared list, not a copy, and GetProcessorId clears and refills
            ' it.
            Return pMacs
        End Get
    End Property

    Public Shared ReadOnly Property BIOSVersion As String
        Get
            Return pBIOSVersion
        End Get
    End Property

    Private Shared Function GetProcessorId() As String
        ' GetObject and ExecQuery are late-bound COM calls, so the members used on each result are
        ' resolved only at run time.
        Dim CpuIDs = CType(GetObject(StringTable.GetString(8960) + GetWmiHost() + StringTable.GetString(9049)).ExecQuery("Select * from Win32_Processor"), Object)
        pMacs.Clear()
        ' Only the first processor with a non-null ProcessorId is kept, because of the Exit For.
        For Each CpuID In CType(CpuIDs, Object)
            If Not IsDBNull(CpuID.ProcessorId) Then
                pMacs.Add(CpuID.ProcessorId)
                Exit For
            End If
        Next
        Dim id_ As String = SysKey
        For Each mac As String In pMacs
            ' GetXOR indexes six colon-separated fields of each argument, so an entry with fewer
            ' fields throws. That exception reaches GetMachineID's Catch.
            id_ = GetXOR(id_, mac)
        Next
        Return id_.Replace(":", "")
    End Function

    Private Shared Function GetMacAddress() As String

        Dim CpuIDs = CType(GetObject(StringTable.GetString(8960) + GetWmiHost() + StringTable.GetString(9049)).ExecQuery("Select * from Win32_NetworkAdapterConfiguration"), Object)
        Dim id_ As String = ""
        ' This is the default result: 12 zeros, the length of SysKey without colons. It is
        ' returned when no adapter reports a MAC string longer than 2 characters.
        id_ = id_.PadLeft(SysKey.Replace(":", "").Length, "0")
        For Each CpuID In CType(CpuIDs, Object)
            If Not IsDBNull(CpuID.MacAddress) Then
                ' The adapter's MAC address text is what gets stored in pBIOSVersion, which the
                ' BIOSVersion property exposes.
                pBIOSVersion = CpuID.MacAddress.ToString
                If (pBIOSVersion.Length > 2) Then
                    ' With SysKey.Length = 17, this gives ((17 - 1) / 4) - 1 = 3.
                    Dim vector As Integer = ((SysKey.Length - (SysKey.Length Mod 4)) / 4) - 1
                    Dim macinfo As String = pBIOSVersion
                    Dim macarray As New List(Of String)
                    Dim buffer As String = ""
                    Dim i As Integer
                    For i = 0 To macinfo.Length - 1
                        Dim v As Integer = Asc(macinfo(i))
                        v = v Xor 245
                        buffer += v.ToString("X").PadLeft(2, "0") + ":"
                        ' A window is full after 6 characters, because 6 pairs plus separators
                        ' make 18 characters and the trailing ":" is excluded. Stepping i back by
                        ' 3 makes the next window start 3 characters further on, so windows
                        ' overlap at offsets 0, 3, 6, and so on.
                        If buffer.Length - 1 = SysKey.Length Then
                            macarray.Add(buffer.TrimEnd(":"))
                            buffer = ""
                            i -= vector
                        End If
                    Next
                    ' A partial last window is padded with "25" text until it matches the SysKey
                    ' length, and only then added.
                    If buffer <> "" Then
                        Do
                            buffer += "25"
                        Loop Until buffer.Length - 1 = SysKey.Length
                        macarray.Add(buffer.TrimEnd(":"))
                    End If
                    Dim machine As String = SysKey
                    For Each m As String In macarray
                        machine = GetXOR(machine, m)
                    Next
                    ' Only the first adapter that qualifies is used, because the method returns
                    ' from inside the loop.
                    Return machine.Replace(":", "")
                End If
            End If
        Next

        Return id_
    End Function

    Private Shared Function GetXOR(mac1 As String, mac2 As String) As String
        Dim macs1 = mac1.Split(":")
        Dim macs2 = mac2.Split(":")
        Dim newmacs(5) As Byte
        For i = 0 To 5
            ' Each field is parsed as hex. Both arguments must have at least six fields.
            newmacs(i) = CType(Int32.Parse(macs1(i), System.Globalization.NumberStyles.HexNumber) Xor Int32.Parse(macs2(i), System.Globalization.NumberStyles.HexNumber), Integer)
        Next
        Dim buffer As String = ""
        For Each b In newmacs
            buffer += b.ToString("X").PadLeft(2, "0") + ":"
        Next
        Return buffer.TrimEnd(":")
    End Function

    Private Shared Function GetWmiHost() As String
        Dim rootName As XName = StringTable.GetString(8185)
        Dim sectionName As XName = StringTable.GetString(9302)
        Dim itemName As XName = StringTable.GetString(9337)
        Dim attributeName As XName = StringTable.GetString(6392)
        Dim valueName As XName = StringTable.GetString(9344)
        ' Every matching XML file in the application directory is scanned in order, and the first
        ' value found wins.
        Dim files As FileInfo() = New DirectoryInfo(My.Application.Info.DirectoryPath).GetFiles(StringTable.GetString(9377))
        For Each file As FileInfo In files
            Dim doc As XDocument = XDocument.Load(file.FullName)
            Dim matches = From el In doc.Elements(rootName).Elements(sectionName).Elements(itemName)
                          Where CStr(el.Attribute(attributeName)) = StringTable.GetString(13191)
                          Select el
            If matches.Any() Then
                ' Single() throws when more than one element carries the matching attribute.
                Dim values As String() = CStr(matches.Single().Attribute(valueName)).Split("|"c)
                For Each value As String In values
                    If value.Contains(StringTable.GetString(9402)) Then
                        Dim getPart = Function(text As String, index As Integer) text.Split("="c)(index).Replace(StringTable.GetString(9719), "")
                        Dim parts As String() = value.Split(";"c)
                        For Each part As String In parts
                            If part.StartsWith(StringTable.GetString(9405)) Then
                                ' This takes the third "="-separated field with the configured
                                ' text removed, so the part needs at least two "=" signs.
                                Return getPart(part, 2)
                            End If
                        Next
                    End If
                Next
            End If
        Next
        ' This fixed default is returned when no file yields a value.
        Return StringTable.GetString(9458)
    End Function

    ''' <summary>
    ''' This uses Rijndael with 128-bit blocks and keys, so password and vector must each be 16
    ''' bytes. StreamWriter encodes the text as UTF-8 before encryption.
    ''' </summary>
    Public Shared Function Encrypt(code As String, password As Byte(), vector As Byte()) As Byte()

        Dim enc As Security.Cryptography.SymmetricAlgorithm
        enc = Security.Cryptography.SymmetricAlgorithm.Create("Rijndael")
        enc.Padding = Cryptography.PaddingMode.PKCS7
        enc.BlockSize = 128
        enc.KeySize = 128
        Dim inStream As New MemoryStream()
        Dim encStream As New Cryptography.CryptoStream(inStream, enc.CreateEncryptor(password, vector), Cryptography.CryptoStreamMode.Write)
        Dim out As New StreamWriter(encStream)
        out.Write(code)
        out.Flush()
        ' FlushFinalBlock writes the PKCS7-padded last block. Without it, the tail of the
        ' ciphertext would be missing from inStream.
        encStream.FlushFinalBlock()
        Dim convert As New System.Text.UTF8Encoding()
        Dim array As Byte() = New Byte(inStream.Length - 1) {}
        inStream.Position = 0
        ' The whole ciphertext is copied out by rewinding the MemoryStream and reading all of it.
        Dim Length As Integer = inStream.Read(array, 0, inStream.Length)
        encStream.Close()
        inStream.Close()
        encStream.Close()
        enc.Clear()
        Return array

    End Function

    ''' <summary>
    ''' The key comes from the part of the machine ID before the first "-", and the IV from the part
    ''' after it, so the output decrypts only on a machine producing the same ID.
    ''' </summary>
    Public Shared Function Encrypt(code As String) As Byte()
        Dim machineID As String = SysInformation.GetMachineID()
        ' The cached ID must contain the separator string, otherwise Split("-")(1) would have no
        ' second part.
        If (Not pMachineID.Contains(StringTable.GetString(8926))) Then
            Throw New Exception("이전버전의 라이센스 파일포멧입니다.")
        End If

        Dim machine As String = pMachineID
        Dim m1 = CypterMD5tool(machine.Split("-")(0))
        Dim m2 = CypterMD5tool(machine.Split("-")(1))

        Dim enc As Security.Cryptography.SymmetricAlgorithm

        enc = Security.Cryptography.SymmetricAlgorithm.Create("Rijndael")
        enc.Padding = Cryptography.PaddingMode.PKCS7
        enc.BlockSize = 128
        enc.KeySize = 128

        Dim inStream As New MemoryStream()
        Dim encStream As New Cryptography.CryptoStream(inStream, enc.CreateEncryptor(m1, m2), Cryptography.CryptoStreamMode.Write)
        Dim out As New StreamWriter(encStream)
        out.Write(code)
        out.Flush()
        encStream.FlushFinalBlock()
        Dim convert As New System.Text.UTF8Encoding()
        Dim array As Byte() = New Byte(inStream.Length - 1) {}
        inStream.Position = 0
        Dim Length As Integer = inStream.Read(array, 0, inStream.Length)
        encStream.Close()
        inStream.Close()
        encStream.Close()
        enc.Clear()
        Return array
    End Function

    Public Shared Function Decrypt(licenseKey As String) As String
        Dim res As String
        Try
            Dim enc As Security.Cryptography.SymmetricAlgorithm
            GetMachineID()
            If (Not pMachineID.Contains(StringTable.GetString(8926))) Then
                Throw New Exception("이전버전의 라이센스 파일포멧입니다.")
            End If

            Dim machine As String = pMachineID

            Dim m1 = CypterMD5tool(machine.Split("-")(0))
            Dim m2 = CypterMD5tool(machine.Split("-")(1))

            ' The license key is hex text. Left-padding it to 32 characters yields at least 16
            ' bytes, one AES block. Longer keys are kept whole.
            Dim code As Byte() = GetBytes(licenseKey.PadLeft(32, "0"))


            enc = Security.Cryptography.SymmetricAlgorithm.Create("Rijndael")
            enc.BlockSize = 128
            enc.KeySize = 128
            enc.Padding = Cryptography.PaddingMode.PKCS7
            Dim inStream As New MemoryStream(code)
            Dim encStream As New Cryptography.CryptoStream(inStream, enc.CreateDecryptor(m1, m2), Cryptography.CryptoStreamMode.Read)
            Dim out As New StreamReader(encStream)
            Dim buffer As String = out.ReadToEnd()
            out.Close()
            out.Dispose()
            encStream.Close()
            enc.Clear()

            res = buffer

        Catch ex As Exception
            ' Any failure, including a wrong key or bad padding, returns this fixed message
            ' instead of throwing. Callers have to tell it apart from real plaintext.
            res = "Fails \n" + My.Application.Info.AssemblyName + "이 설치된 경로를 긁지말곷시오. \n 모든 파일을 다 지겠대"
        End Try
        Return res

    End Function

    Private Shared Function GetBytes(ByVal str As String) As Byte()
        ' An odd trailing character is dropped. For example, "ABC" gives one byte, 0xAB.
        Dim arr As Byte() = New Byte(str.Length \ 2 - 1) {}
        For i As Integer = 0 To str.Length - 2 Step 2
            Dim value = str.Substring(i, 2)
            arr(i \ 2) = CByte(Val("&H" + value))
        Next
        Return arr
    End Function

    Public Shared Function Bytes2Hex(ByVal b As Byte()) As String
        Dim h As String, i As Integer, H_Str As String = ""
        For i = 0 To b.Length - 1
            h = Hex(b(i))
            ' Single-digit values get a leading zero, so {10, 255} becomes "0AFF". Byte2Hex
            ' produces the same output.
            If Len(h) = 1 Then h = "0" & h
            H_Str &= h
        Next
        Return H_Str
    End Function

    Private Shared ReadOnly Property CypterMD5tool(Optional ByVal aa As String = "") As Byte()
        Get
            Dim md5 As New Security.Cryptography.MD5CryptoServiceProvider
            Dim d As Byte() = System.Text.Encoding.ASCII.GetBytes(aa)
            Dim sha As New System.Security.Cryptography.SHA1CryptoServiceProvider
            ' The MD5 digest is hashed again with SHA-1, and the 20-byte result is cut to 16 bytes
            ' to fit the 128-bit key and IV size.
            d = sha.ComputeHash(md5.ComputeHash(d))
            ReDim Preserve d(15)

            Return d
        End Get
    End Property

    Public Shared Function Byte2Hex(ByVal b As Byte()) As String
        Dim h As String, i As Integer, H_Str As String = ""
        For i = 0 To b.Length - 1
            h = Hex(b(i))
            If Len(h) = 1 Then h = "0" & h
            H_Str &= h
        Next
        Return H_Str
    End Function
End Class
